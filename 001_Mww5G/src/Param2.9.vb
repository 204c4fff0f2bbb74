' Fills the form's LVParam list view from the database, either with employees or with work
' schedules. CarregarFuncionários appends filters to the caller's SQL condition and to the shared
' CondImprimir report-selection text, based on the login entity filter or on the current user's
' own associations. It then runs one query and turns each row into an item with code, name,
' specialty and associated-entity columns. Both loaders collect all items before a single
' AddRange, then reattach CSParam as the sorter, sort, set the status count, focus the list and
' resize it through Funções.RedimListView. CondImprimir is only appended to here, so its starting
' text comes from the caller.
Imports ObsaRen

Partial Public Class Param2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Condição is placed directly after the base WHERE clause, so it must be empty or begin with
    ''' an operator; every fragment added here starts with "AND " for that reason.
    ''' </summary>
    Public Sub CarregarFuncionários(ByVal Condição As String)
        Dim Consulta As String = String.Empty
        Dim LVItem As ListViewItem
        Dim LVData As New List(Of ListViewItem)
        Dim NroEntComAss As Integer = 0
        Dim Desc As String = String.Empty
        LVParam.Items.Clear()
        ' The sorter is detached while items are loaded and reattached after filling, so the list
        ' is sorted once.
        LVParam.ListViewItemSorter = Nothing
        StatusLabel.Text = ""
        ' DoEvents lets the cleared list and status label repaint before the possibly slow query
        ' runs.
        Application.DoEvents()
        'selecionar por centro de custo ou cliente 
        If (CStr(LoginEntidade.Tag) = "CenCusto") And (LoginEntidade.CodeText <> "") Then
            'condiçao 
            Condição &= "AND ((Funcionario.FlgTipEnt = 'I' OR Funcionario.FlgTipEnt = 'A') " & _
                        "AND (Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM CencustoFunc WHERE CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR CodCenCst LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTree & "')) " '17/07/15 ALT0001124
            'Para impressao Crystal Report
            CondImprimir &= "AND (({Funcionario.FlgTipEnt} = 'I' OR {Funcionario.FlgTipEnt} = 'A') " & _
                            "AND ({CencustoFunc.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR {CencustoFunc.CodCenCst} LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
            ' The cost-centre fragment opens an outer parenthesis that only this engine-specific
            ' "OR FlgCenCst" clause closes. Employees with FlgCenCst set therefore pass whatever
            ' cost centre is chosen. JET takes True and SQL takes 1. The code matches either
            ' exactly or through a LIKE pattern that ToChildTree builds from the code plus a dot,
            ' so "01" gives ToChildTree of "01.".
            If Propriedades.MotorBD = "JET" Then
                Condição &= "OR Funcionario.FlgCenCst = True) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição &= "OR Funcionario.FlgCenCst = 1) "
            End If
            ' The report formula uses {Table.Field} syntax and True for both engines, since the
            ' report evaluates it rather than the database.
            CondImprimir &= "OR ({Funcionario.FlgCenCst} = True)) "
        ElseIf CStr(LoginEntidade.Tag) = "Cliente" And LoginEntidade.CodeText <> "" Then
            ' A client filter keeps types 'E' and 'A' linked to that client through ClienteFunc.
            ' It has no FlgCenCst override, so each parenthesis closes within the same string.
            Condição &= "AND (Funcionario.FlgTipEnt = 'E' OR Funcionario.FlgTipEnt = 'A') " & _
                        "AND (Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM ClienteFunc WHERE CodForNcd = '" & Funções.FixString(LoginEntidade.CodeText) & "')) "
            CondImprimir &= "AND ({Funcionario.FlgTipEnt} = 'E' OR {Funcionario.FlgTipEnt} = 'A') " & _
                            "AND ({ClienteFunc.CodForNcd} = '" & Funções.FixString(LoginEntidade.CodeText) & "') "
        ElseIf Utilizador.NroEntidades <> 0 Then
            ' With no login entity chosen, the user's own links restrict the list. For 'I' these
            ' are employees sharing any cost centre with the user, for 'E' those sharing any
            ' client, and for 'A' either. The print formulas instead test the CencustoFunc_1 or
            ' ClienteFunc_1 alias against the user's code.
            If Utilizador.TipoEntidade = "I" Then
                Condição &= "AND ((Funcionario.FlgTipEnt = 'I' OR Funcionario.FlgTipEnt = 'A') " & _
                            "AND (Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM CencustoFunc WHERE CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "'))) "
                '06/01/14 ALT0000270
                'Para impressao Crystal Report
                CondImprimir &= "AND (({Funcionario.FlgTipEnt} = 'I' OR {Funcionario.FlgTipEnt} = 'A') " &
                            "AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                If Propriedades.MotorBD = "JET" Then
                    Condição &= "OR Funcionario.FlgCenCst = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição &= "OR Funcionario.FlgCenCst = 1) "
                End If
                CondImprimir &= "OR {Funcionario.FlgCenCst} = True) "
            ElseIf Utilizador.TipoEntidade = "E" Then
                Condição &= "AND (Funcionario.FlgTipEnt = 'E' OR Funcionario.FlgTipEnt = 'A') " & _
                            "AND (Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM ClienteFunc WHERE CodForNcd IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "'))) "
                '06/01/14 ALT0000270
                'Para impressao Crystal Report
                CondImprimir &= "AND ({Funcionario.FlgTipEnt} = 'E' OR {Funcionario.FlgTipEnt} = 'A') " & _
                                "AND ({ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            ElseIf Utilizador.TipoEntidade = "A" Then
                ' Type 'A' does not test FlgTipEnt. It unites both association sets, and the
                ' engine-specific FlgCenCst clause below still closes the group.
                Condição &= "AND (((Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM CencustoFunc WHERE CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "'))) " &
                            "OR (Funcionario.CodFunCnr IN (SELECT CodFunCnr FROM ClienteFunc WHERE CodForNcd IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')))) "
                '06/01/14 ALT0000270
                'Para impressao Crystal Report
                CondImprimir &= "AND (({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                If Propriedades.MotorBD = "JET" Then
                    Condição &= "OR Funcionario.FlgCenCst = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição &= "OR Funcionario.FlgCenCst = 1) "
                End If
                CondImprimir &= "OR {Funcionario.FlgCenCst} = True) "
            End If
        End If

        ' For products AWW, IWW and MWW on the "Pessoal" form, rows with Op4SnhUsr set are left
        ' out, and NULL counts as not set. Elsewhere such rows are kept and only marked when the
        ' items are built.
        If Me.Tag = "Pessoal" AndAlso (Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW") Then
            If Propriedades.MotorBD = "JET" Then
                Condição &= "AND (Funcionario.Op4SnhUsr IS NULL OR Funcionario.Op4SnhUsr = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição &= "AND (Funcionario.Op4SnhUsr IS NULL OR Funcionario.Op4SnhUsr = 0) "
            End If
            CondImprimir &= "AND (IsNull({Funcionario.Op4SnhUsr}) OR {Funcionario.Op4SnhUsr} = False) " '29/07/19 ALT0001386
        End If

        'obtem os dados da tabela 
        '08/05/14 ALT0000538 added Op4SnhUsr
        Consulta = "SELECT Funcionario.CodFunCnr, Funcionario.NomFunCnr, Funcionario.CodEspCld, Especialidade.DscEspCld, Funcionario.FlgTipEnt, Funcionario.NroEntAss, Funcionario.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", Funcionario.CodCliNte, Forneced.NomFtsFcd, Funcionario.Op4SnhUsr " &
                   "FROM (((Funcionario LEFT JOIN Especialidade ON Funcionario.CodEspCld = Especialidade.CodEspCld) LEFT JOIN Cencusto ON Funcionario.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Funcionario.CodCliNte = Forneced.CodForNcd) " &
                   "WHERE (Funcionario.FlgTipEnt = 'I' OR ((Funcionario.FlgTipEnt = 'A' OR Funcionario.FlgTipEnt = 'E') AND (Funcionario.CodCliNte IS NULL OR Funcionario.CodCliNte = '')) " &
                   "OR ((Funcionario.FlgTipEnt = 'A' OR Funcionario.FlgTipEnt = 'E') AND (NOT Funcionario.CodCliNte IS NULL AND Funcionario.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))) " & Condição &
                   "ORDER BY Funcionario.NomFunCnr"

        ' The base WHERE keeps every 'I' employee, any 'A'/'E' employee without a client, and any
        ' 'A'/'E' employee whose client has Forneced.CodTipEnt 'C'. The LEFT JOINs keep employees
        ' with no specialty, cost centre or client. The SQL ORDER BY is overridden by the CSParam
        ' sort afterwards.
        Using DB As DataSet = Funções.BDSelect(Consulta)
            ' If the result has no table, the list stays empty and the status is cleared below.
            If DB.Tables.Count <> 0 Then
                ' Any exception while building items is shown in the Erro dialog. Because AddRange
                ' runs only after the loop, the items already built are then dropped.
                Try
                    ' add each row into the ListView
                    For Each row As DataRow In DB.Tables(0).Rows    '30/01/14 ALT0000126
                        ' create the listview item
                        LVItem = New ListViewItem With {.Text = If(row.IsNull("CodFunCnr"), "", row.Item("CodFunCnr"))}              'Código
                        '08/05/14 ALT0000538 tinha troca do Nome Func com O Nome Util
                        LVItem.SubItems.Add(If(row.IsNull("NomFunCnr"), "", row.Item("NomFunCnr")))                                     'Nome

                        '(ALT_2280) 16/11/09 Novo Cód.Especialidade
                        Desc = ""
                        ' The specialty column is "code - description", just the code when the
                        ' description is null or empty, and blank without a code. For example,
                        ' "ENF" with "Enfermagem" gives "ENF - Enfermagem".
                        If Not row.IsNull("CodEspCld") Then
                            If row.Item("CodEspCld") <> "" Then
                                Desc = row.Item("CodEspCld") & If(Not row.IsNull("DscEspCld"), If(row.Item("DscEspCld") <> "", " - " & row.Item("DscEspCld"), ""), "")
                            End If
                        End If
                        LVItem.SubItems.Add(Desc)                                                                                       ' Cód.Especialidade

                        '06/10/09 Inserido campo Entidade Associada
                        NroEntComAss = If(row.IsNull("NroEntAss"), 0, row.Item("NroEntAss"))                                            'Nro. Entidades Associadas

                        ' The associated-entity column depends on NroEntAss. At 0 it is blank, at
                        ' 1 it names the single cost centre or client, and above that it shows the
                        ' count plus resource text F2318, so 3 gives "3 " followed by that text.
                        Desc = ""
                        If NroEntComAss = 0 Then
                            Desc = ""
                        ElseIf NroEntComAss = 1 Then
                            If Not row.IsNull("FlgTipEnt") Then
                                ' ToUpper makes lower-case flag values match too.
                                If row.Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                    If Not row.IsNull("CodCenCst") Then
                                        ' The cost-centre code is followed by the text
                                        ' DscParam.DscCentroCusto returns for this row and
                                        ' language.
                                        If row.Item("CodCenCst") <> "" Then Desc = row.Item("CodCenCst") & DscParam.DscCentroCusto(row, Idioma, True)
                                    End If
                                ElseIf row.Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                    If Not row.IsNull("CodCliNte") Then
                                        If row.Item("CodCliNte") <> "" Then Desc = row.Item("CodCliNte") & If(Not row.IsNull("NomFtsFcd"), If(row.Item("NomFtsFcd") <> "", " - " & row.Item("NomFtsFcd"), ""), "")
                                    End If
                                ElseIf row.Item("FlgTipEnt").ToString.ToUpper = "A" Then
                                    ' For type 'A', a cost centre takes precedence and the client
                                    ' is used only when no cost centre is set.
                                    If Not row.IsNull("CodCenCst") AndAlso row.Item("CodCenCst") <> "" Then
                                        Desc = row.Item("CodCenCst") & DscParam.DscCentroCusto(row, Idioma, True)
                                    ElseIf Not row.IsNull("CodCliNte") AndAlso row.Item("CodCliNte") <> "" Then
                                        Desc = row.Item("CodCliNte") & If(Not row.IsNull("NomFtsFcd"), If(row.Item("NomFtsFcd") <> "", " - " & row.Item("NomFtsFcd"), ""), "")
                                    End If
                                End If
                            End If
                        Else
                            Desc = NroEntComAss & " " & Funções.LoadString("F2318")
                        End If

                        LVItem.SubItems.Add(Desc)   '24/02/14 ALT0000224
                        '16/06/2015 ALT0001105 início
                        LVItem.ForeColor = SystemColors.ControlText
                        LVItem.ImageIndex = 0
                        If Not row.IsNull("Op4SnhUsr") Then
                            If CBool(row.Item("Op4SnhUsr")) Then
                                If Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
                                    LVItem.ForeColor = Color.Gray
                                End If
                                LVItem.ImageIndex = 1
                            End If
                        End If
                        '16/06/2015 ALT0001105 FIM

                        LVData.Add(LVItem)
                    Next
                    ' Adding every item in one call avoids one list update per row.
                    Me.LVParam.Items.AddRange(LVData.ToArray)
                Catch ex As Exception
                    Dim frm As New Erro() With {.Produto = Produto}
                    frm.CodErro.Text = ex.Message
                    frm.ShowDialog()
                End Try
            End If
            ' The DataSet is cleared before Using disposes it.
            DB.Clear()
        End Using

        ' Reattaching CSParam sorts by its current column and order, and SetSortIcon shows that
        ' column and direction in the header.
        With LVParam
            '=== SORT LISTVIEW === 
            .ListViewItemSorter = CSParam
            .Sort() 'Sort the listview
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            '=========================
            If .Items.Count <> 0 Then
                ' The status text depends on the form's Tag. Any other Tag leaves the label empty,
                ' as it was cleared at the start.
                If Me.Tag = "Pessoal" Then
                    StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0239")
                ElseIf Me.Tag = "Utilizadores" Then
                    StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0250")
                End If
            Else
                StatusLabel.Text = ""
            End If
            ' Selecting and focusing the list lets the user move through it with the keyboard at
            ' once.
            .Select()
            .Focus()
        End With
        'Redimensionar ListView
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Lists work schedules by code and description. Items are not cleared here, so the list must
    ''' already be empty. BeginUpdate and EndUpdate suppress redraws while the items are added.
    ''' </summary>
    Public Sub CarregarHorariosTrabalho()
        Dim Consulta As String = String.Empty
        Dim LVItem As ListViewItem
        Dim LVData As New List(Of ListViewItem)
        LVParam.ListViewItemSorter = Nothing
        LVParam.BeginUpdate()

        ' The query has no filter or ORDER BY, so the displayed order comes from the CSParam sort
        ' only.
        Consulta = "SELECT CodHorTrb, DscHorTrb FROM HorarioTrab"
        Using DB As DataSet = Funções.BDSelect(Consulta)
            If DB.Tables.Count <> 0 Then
                Try
                    ' add each row into the ListView
                    For Each row As DataRow In DB.Tables(0).Rows    '30/01/14 ALT0000126
                        ' create the listview item
                        LVItem = New ListViewItem With {.Text = If(row.IsNull("CodHorTrb"), "", row.Item("CodHorTrb"))}              'Código
                        LVItem.SubItems.Add(If(row.IsNull("DscHorTrb"), "", row.Item("DscHorTrb")))

                        LVData.Add(LVItem)
                    Next
                    Me.LVParam.Items.AddRange(LVData.ToArray)
                Catch ex As Exception
                    Dim frm As New Erro() With {.Produto = Produto}
                    frm.CodErro.Text = ex.Message
                    frm.ShowDialog()
                End Try
            End If
            DB.Clear()
        End Using

        With LVParam
            '=== SORT LISTVIEW === 
            .ListViewItemSorter = CSParam
            .Sort() 'Sort the listview
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            '=========================
            .EndUpdate()
            ' Shows the item count followed by resource text F4486, or an empty label when there
            ' are no schedules.
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F4486"), "")
            .Select()
            .Focus()
        End With
        'Redimensionar ListView
        Funções.RedimListView(LVParam)
    End Sub

End Class
