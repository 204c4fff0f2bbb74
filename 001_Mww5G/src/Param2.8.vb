' Fills the form's LVParam list view with either the contracts linked to the current object
' (CodObjecto) or the families table. Both loaders follow the same order. They detach the sorter
' and call BeginUpdate, then build a SQL string and run it through Funções.BDSelect. Items are
' collected in a list and added in one AddRange. Then CSParam is reattached, the list is sorted,
' the sort icon is set, EndUpdate is called and the status label shows the count. The contract
' query is also narrowed by the logged-in entity or by the user's cost-centre and client links.
Imports ObsaRen

Partial Public Class Param2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Condicao is appended verbatim after the generated filters at the end of the WHERE clause, so
    ''' it must be empty or a fragment starting with a connector such as "AND". Unlike
    ''' CarregarFamílias, this loader clears existing items first.
    ''' </summary>
    Public Sub CarregarContratos(ByVal Condicao As String)

        Dim SelectComandoBD As String = String.Empty 'Caixa de Texto com a linha de comando BD 
        Dim ListaItemsLVParam As New List(Of ListViewItem)
        Dim DurContratoPrazo As TimeSpan = TimeSpan.Zero
        Dim UltEnt As String = String.Empty

        With Me.LVParam
            .Items.Clear()
            ' With a sorter attached, the ListView re-sorts on every insert, so the sorter is
            ' removed during loading and restored once at the end.
            .ListViewItemSorter = Nothing
            .BeginUpdate()
        End With

        StatusLabel.Text = ""

        'O utilizador está associado com um Centro de Custo
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            ' Cost-centre login keeps type 'I' contracts whose cost centre equals the login code
            ' or matches the LIKE pattern built by ToChildTree from the code plus ".". Type 'F'
            ' contracts are always kept.
            SelectComandoBD = "AND ((Contratos.CodTipEnt = 'I' AND (Contratos.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Contratos.CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "')) OR Contratos.CodTipEnt = 'F') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            SelectComandoBD = "AND ((Contratos.CodTipEnt = 'E' AND Contratos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "') OR Contratos.CodTipEnt = 'F') "
        Else
            ' NroEntidades is tested as a Boolean. When it is false, or TipoEntidade is none of
            ' I/E/A, no entity filter is added. Only the "A" branch omits the extra OR on type
            ' 'F'.
            If Principal.Utilizador.NroEntidades Then
                If Principal.Utilizador.TipoEntidade = "I" Then
                    SelectComandoBD = "AND ((Contratos.CodTipEnt = 'I' AND Contratos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) OR Contratos.CodTipEnt = 'F') "
                ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                    SelectComandoBD = "AND ((Contratos.CodTipEnt = 'E' AND Contratos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) OR Contratos.CodTipEnt = 'F') "
                ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                    SelectComandoBD = "AND (Contratos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Contratos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                End If
            End If
        End If

        ' The Boolean literal differs by engine. Any MotorBD other than "JET" or "SQL" adds
        ' neither the FlgContra nor the CodObjeto filter.
        If Propriedades.MotorBD = "JET" Then
            SelectComandoBD += "AND Contratos.FlgContra = True AND ContratosObj.CodObjeto = '" & Funções.FixString(Me.CodObjecto) & "' "
        ElseIf Propriedades.MotorBD = "SQL" Then
            SelectComandoBD += "AND Contratos.FlgContra = 1 AND ContratosObj.CodObjeto = '" & Funções.FixString(Me.CodObjecto) & "' "
        End If

        ' Forneced is joined twice under two aliases. The fixed WHERE keeps a row when the client
        ' or supplier code is empty, or when the joined record has CodTipEnt 'C' or 'F'
        ' respectively. The entity filters start with "AND " so they can follow directly.
        SelectComandoBD = "SELECT Contratos.UltCodCon, Contratos.CodContra, Contratos.NomContra, Contratos.CodTipEnt, Contratos.CodCenCst, " & DscParam.DscCentroCusto(Me.Idioma) & ", Contratos.CodCliNte, ForCliente.NomFtsFcd AS NomCliente, Contratos.CodForNcd, ForFornecedor.NomFtsFcd AS NomFornecedor, Contratos.DatIniCon, Contratos.DatFimCon, Contratos.FlgContra " & _
                          "FROM ((((Contratos " & _
                                      "LEFT JOIN Cencusto ON Contratos.CodCenCst = Cencusto.CodCenCst) " & _
                                      "LEFT JOIN ContratosObj ON ContratosObj.UltCodCon = Contratos.UltCodCon) " & _
                                      "LEFT JOIN Forneced AS ForCliente ON Contratos.CodCliNte = ForCliente.CodForncd) " & _
                                      "LEFT JOIN Forneced AS ForFornecedor ON Contratos.CodForNcd = ForFornecedor.CodForncd) " & _
                          "WHERE (Contratos.CodCliNte IS NULL OR Contratos.CodCliNte = '' OR (Contratos.CodCliNte IS NOT NULL AND Contratos.CodCliNte <> '' AND ForCliente.CodTipEnt = 'C')) " & _
                          "AND (Contratos.CodForNcd IS NULL OR Contratos.CodForNcd = '' OR (Contratos.CodForNcd IS NOT NULL AND Contratos.CodForNcd <> '' AND ForFornecedor.CodTipEnt = 'F')) " & SelectComandoBD & Condicao

        Using By_DSet As DataSet = Funções.BDSelect(SelectComandoBD)
            ' Tables.Count is used as a Boolean. With no table, nothing is added, but the sorting
            ' and EndUpdate below still run.
            If By_DSet.Tables.Count Then
                Try
                    Dim Row As DataRow
                    For Each Row In By_DSet.Tables(0).Rows
                        ' The Tag holds the UltCodCon key, while the visible text is the contract
                        ' code.
                        Dim ListItem = New ListViewItem With {.Tag = Row("UltCodCon")}

                        ListItem.Text = If(Row.IsNull("CodContra"), "", Row("CodContra"))
                        ListItem.SubItems.Add(If(Row.IsNull("NomContra"), "", Row("NomContra")))

                        ' UltEnt is reset for each row. CodTipEnt (case-insensitive) selects which
                        ' code and name pair fills the entity column, and an unknown type leaves
                        ' it blank.
                        UltEnt = ""
                        If Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "I" Then
                            If Not Row.IsNull("CodCenCst") AndAlso Row("CodCenCst") <> "" Then
                                UltEnt = Row("CodCenCst") & DscParam.DscCentroCusto(Row, Me.Idioma, True)
                            End If
                        ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "E" Then
                            If Not Row.IsNull("CodCliNte") AndAlso Row("CodCliNte") <> "" Then
                                UltEnt = Row("CodCliNte")
                                If Not Row.IsNull("NomCliente") AndAlso Row("NomCliente") <> "" Then
                                    UltEnt = UltEnt & " - " & Row("NomCliente")
                                End If
                            End If
                        ElseIf Not Row.IsNull("CodTipEnt") AndAlso Row("CodTipEnt").ToString.ToUpper = "F" Then
                            If Not Row.IsNull("CodForNcd") AndAlso Row("CodForNcd") <> "" Then
                                UltEnt = Row("CodForNcd")
                                If Not Row.IsNull("NomFornecedor") AndAlso Row("NomFornecedor") <> "" Then
                                    UltEnt = UltEnt & " - " & Row("NomFornecedor")
                                End If
                            End If
                        End If
                        ListItem.SubItems.Add(UltEnt)
                        ListItem.SubItems.Add(If(Row.IsNull("DatFimCon"), "", CDate(Row("DatFimCon")).ToShortDateString))

                        If Not Row.IsNull("FlgContra") AndAlso Row("FlgContra") Then
                            ' Vigência
                            If Not Row.IsNull("DatIniCon") AndAlso Not Row.IsNull("DatFimCon") Then
                                ' The status icon depends on how far today is into the contract.
                                ' For a 100-day contract the threshold is day 90. Through day 90
                                ' the icon is 10. From day 100 (end reached) it is 11. On day 95
                                ' it is 12.
                                DurContratoPrazo = CDate(Row("DatFimCon")) - CDate(Row("DatIniCon"))
                                If Now.Date <= CDate(Row("DatIniCon")).AddDays(DurContratoPrazo.TotalDays * 0.9) Then
                                    ListItem.ImageIndex = 10
                                Else
                                    If Now.Date > CDate(Row("DatIniCon")).AddDays(DurContratoPrazo.TotalDays * 0.9) And CDate(Row("DatFimCon")) <= Now.Date Then
                                        ListItem.ImageIndex = 11
                                    Else
                                        ListItem.ImageIndex = 12
                                    End If
                                End If
                            Else
                                ' A contract with either date missing is shown grey with icon 9,
                                ' the same as a contract template.
                                ListItem.ForeColor = Color.Gray
                                ListItem.ImageIndex = 9
                            End If
                        Else
                            ' Modelo Contrato
                            ListItem.ForeColor = Color.Gray
                            ListItem.ImageIndex = 9
                        End If
                        ListaItemsLVParam.Add(ListItem)
                    Next
                    ' Items are added only after the whole loop succeeds. An exception on any row
                    ' leaves the list empty, and its message is shown in the Erro dialog.
                    Me.LVParam.Items.AddRange(ListaItemsLVParam.ToArray())
                Catch ex As Exception
                    Dim FormErro As New Erro With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If

            ' Clearing the DataSet before the Using block disposes it drops the loaded rows.
            By_DSet.Clear()
        End Using

        With Me.LVParam
            ' The sorter is reattached and applied once over all items. The header icon reflects
            ' CSParam's current column and order, with Order cast to the extension's SortOrder
            ' enum.
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CType(CSParam.Order, ListViewExtensions.SortOrder))
            .EndUpdate()
            ' When the list is empty, the label keeps the empty text set at the start of the
            ' method.
            If .Items.Count Then StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F4372")
            .Select() : .Focus()
        End With
        ' Called after EndUpdate so it works on the fully loaded list.
        Funções.RedimListView(Me.LVParam)
    End Sub

    ''' <summary>
    ''' This loader neither clears LVParam.Items nor resets the status label beforehand. Any items
    ''' already present stay, and new ones are added alongside them.
    ''' </summary>
    Public Sub CarregarFamílias()
        Dim SelectComandoBD As String = String.Empty 'Caixa de Texto com a linha de comando BD 
        Dim ListaItemsLVParam As New List(Of ListViewItem)

        With Me.LVParam
            .ListViewItemSorter = Nothing
            .BeginUpdate()
        End With

        ' The ORDER BY only fixes the insertion order. The displayed order comes from CSParam
        ' after loading.
        SelectComandoBD = "SELECT CodFmlObj, " & DscParam.DscFamilia(Idioma) & " FROM Familia ORDER BY CodFmlObj"

        Using By_DSet As DataSet = Funções.BDSelect(SelectComandoBD)
            If By_DSet.Tables.Count Then
                Try
                    Dim Row As DataRow
                    For Each Row In By_DSet.Tables(0).Rows
                        Dim ListItem = New ListViewItem With {.Text = Row("CodFmlObj")}
                            ListItem.SubItems.Add(DscParam.DscFamilia(Row, Idioma, False))
                            ListaItemsLVParam.Add(ListItem)
                    Next
                    Me.LVParam.Items.AddRange(ListaItemsLVParam.ToArray())
                Catch ex As Exception
                    Dim FormErro As New Erro With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            By_DSet.Clear()
        End Using
        With Me.LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CType(CSParam.Order, ListViewExtensions.SortOrder))
            .EndUpdate()
            ' If() treats the count as a Boolean, so zero items give an empty label.
            StatusLabel.Text = If(.Items.Count, .Items.Count & " " & Funções.LoadString("F0225"), "")
            .Select() : .Focus()
        End With
        Funções.RedimListView(Me.LVParam)
    End Sub

End Class
