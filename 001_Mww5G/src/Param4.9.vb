' Fills the form's shared LVParam list view from the database in three ways: orders with supplier,
' status and total; objects flagged as tools with their employee and cost centre or client; and
' active assembly sheets with time and production figures. Each loader runs the same sequence: it
' shows a wait cursor, clears the list, detaches the sorter and calls BeginUpdate. It then runs
' one query through Funções.BDSelect, builds every item into a local list and adds them in a
' single AddRange. Afterwards it reattaches CSParam, sorts, sets the sort icon, ends the update,
' and refreshes the status label and the Limpar button and menu item. State shared across the
' form, such as CondEncomenda, LoginEntidade, Utilizador, CodObjecto.Tag and UnidadeObjecto,
' supplies the filters and units.
Imports ObsaRen
Imports GalteTra
Imports WindowsControl

Partial Public Class Param4
    Inherits System.Windows.Forms.Form

#Region "CARREGAR LISTVIEW"

    ''' <summary>
    ''' Carrega os tipos de objectos das encomendas, suas descrições e unidades
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CarregarEncomendas()

        Dim Lista As New List(Of ListViewItem)
        Dim Moeda As String = String.Empty
        Dim CodTec As String = String.Empty

        'Iniciar Listview
        Cursor = Cursors.WaitCursor
        LVParam.Items.Clear()
        ' The sorter is removed before filling so that added items are not re-sorted one at a
        ' time; CSParam is reattached and applied once after the batch add.
        LVParam.ListViewItemSorter = Nothing
        LVParam.BeginUpdate()
        StatusLabel.Text = ""
        ' Lets the cleared list, empty status and wait cursor repaint before the query blocks the
        ' UI thread.
        Application.DoEvents()

        ' The order query is the login-based filter text followed directly by CondEncomenda, so
        ' CondEncomenda must be a fragment that can follow it.
        Using Dados As DataSet = Funções.BDSelect(FiltroLogin.FiltroLoginEncomendas(False) & CondEncomenda)
            If Dados.Tables.Count <> 0 Then
                'Carregar Listview
                Try
                    'Carregar Moeda
                    If Dados.Tables(0).Rows.Count <> 0 Then Moeda = Propriedades.UnidadeMonetária

                    For Each Row As DataRow In Dados.Tables(0).Rows
                        ' Rows lacking either UltRqcEnc or CodRqcEnc are skipped entirely, so the
                        ' count shown can be lower than the row count.
                        If Not Row.IsNull("UltRqcEnc") And Not Row.IsNull("CodRqcEnc") Then
                            ' The item Tag keeps UltRqcEnc, while the visible text is the order
                            ' code.
                            Dim Item As New ListViewItem With {.Tag = Row("UltRqcEnc"), .Text = CStr(If(Not Row.IsNull("CodRqcEnc"), Row("CodRqcEnc"), ""))}
                            Item.SubItems.Add(If(Not Row.IsNull("DscRqcEnc"), Row("DscRqcEnc"), ""))

                            'Carregar Fornecedor
                            CodTec = ""
                            If Not Row.IsNull("CodForNcd") Then
                                ' Supplier column reads "code - name" when a name exists, just the
                                ' code otherwise, and stays empty when the code is null or blank.
                                If Row("CodForNcd") <> "" Then CodTec = Row("CodForNcd") & If(Not Row.IsNull("NomFtsFcd") AndAlso Row("NomFtsFcd") <> "", " - " & Row("NomFtsFcd"), "")
                            End If
                            Item.SubItems.Add(CodTec)

                            'Carregar DRF / Enc / Emi / Par
                            If Not Row.IsNull("StaRqcEnc") AndAlso Row("StaRqcEnc").ToString.ToUpper = "DRF" Then
                                Item.SubItems.Add(Funções.LoadString("F5125"))
                                ' Sub-item 3 is the status column (code, description, supplier,
                                ' status); its Tag keeps the untranslated status code beside the
                                ' localized text.
                                Item.SubItems(3).Tag = "DRF"
                                Item.ImageIndex = 47
                            ElseIf Not Row.IsNull("StaRqcEnc") AndAlso Row("StaRqcEnc").ToString.ToUpper = "ENC" Then
                                Item.SubItems.Add(Funções.LoadString("F2699"))
                                Item.SubItems(3).Tag = "ENC"
                                Item.ImageIndex = 37
                            ElseIf Not Row.IsNull("StaRqcEnc") AndAlso Row("StaRqcEnc").ToString.ToUpper = "EMI" Then
                                Item.SubItems.Add(Funções.LoadString("F2700"))
                                Item.SubItems(3).Tag = "EMI"
                                ' Icon 49 applies when there is no date or the date is today or
                                ' later; 50 applies once the date has passed, e.g. a date of
                                ' yesterday gives yesterday+1 = today, not greater than today, so
                                ' 50.
                                Item.ImageIndex = If(Row.IsNull("DatNcdEnc") OrElse CDate(Row("DatNcdEnc")).Date.AddDays(1) > Now.Date, 49, 50)
                            ElseIf Not Row.IsNull("StaRqcEnc") AndAlso Row("StaRqcEnc").ToString.ToUpper = "PAR" Then
                                Item.SubItems.Add(Funções.LoadString("F2701"))
                                Item.SubItems(3).Tag = "PAR"
                                ' Same date test as the EMI branch, with icon 40 for a
                                ' not-yet-passed or missing date.
                                Item.ImageIndex = If(Row.IsNull("DatNcdEnc") OrElse CDate(Row("DatNcdEnc")).Date.AddDays(1) > Now.Date, 40, 50)
                            ElseIf Not Row.IsNull("StaRqcEnc") AndAlso Row("StaRqcEnc").ToString.ToUpper = "REC" Then
                                Item.SubItems.Add(Funções.LoadString("F2702"))
                                Item.SubItems(3).Tag = "REC"
                                Item.ImageIndex = 42
                            Else
                                ' A null or unrecognised status is displayed and tagged as ENC, so
                                ' every item has a status code in sub-item 3.
                                Item.SubItems.Add(Funções.LoadString("F2699"))
                                Item.SubItems(3).Tag = "ENC"
                                Item.ImageIndex = 37
                            End If

                            Item.SubItems.Add(If(Row.IsNull("DatNcdEnc"), "", CDate(Row("DatNcdEnc")).ToString(Propriedades.DateFormat)))
                            ' Per-row currency wins when present and non-blank; otherwise the
                            ' default read above is used.
                            Item.SubItems.Add(If(Not Row.IsNull("CodMoeda_") AndAlso Row("CodMoeda_") <> "", Row("CodMoeda_"), Moeda))
                            Item.SubItems.Add(If(Not Row.IsNull("VlrTotEnc"), CDbl(Row("VlrTotEnc")).ToDecimal, ""))
                            Lista.Add(Item)
                        End If
                    Next

                    ' Items are added only after the whole loop succeeds; an exception on any row
                    ' leaves the list empty and shows the error dialog instead.
                    LVParam.Items.AddRange(Lista.ToArray)

                Catch ex As System.Exception
                    Dim Erro As New Erro With {.Produto = Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If

            ' Empties the dataset's tables before the Using block disposes it.
            Dados.Clear()
        End Using

        'terminar listview
        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()

            ' Status text is the item count followed by a localized suffix; it is cleared when
            ' nothing was loaded.
            If .Items.Count <> 0 Then
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F2658")
            Else
                StatusLabel.Text = ""
            End If

            'Ferramentas
            Limpar.Enabled = .Items.Count <> 0

            'Menus
            LimparMenuItem.Enabled = .Items.Count <> 0

            ' Here the "no results" message is shown whenever the list is empty, unlike
            ' CarregarFerramentas where the Show argument controls it.
            If .Items.Count = 0 Then MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End With

        ' Runs after EndUpdate, once the final set of items is in the list.
        Funções.RedimListView(LVParam)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Carrega as ferramentas e tarefas associados aos objectos
    ''' </summary>
    ''' <param name="Condicao">Filtro para carregar no listview</param>
    ''' <remarks></remarks>
    Public Sub CarregarFerramentas(ByVal Condicao As String, ByVal Show As Boolean)

        'Carregar o Filtro do Utilizador
        Dim FiltroUser As String = String.Empty
        Dim Lista As New List(Of ListViewItem)
        Dim CodTec As String = String.Empty

        'Iniciar Listview
        Cursor = Cursors.WaitCursor
        LVParam.Items.Clear()
        LVParam.ListViewItemSorter = Nothing
        LVParam.BeginUpdate()
        StatusLabel.Text = ""
        Application.DoEvents()

        'Entidades
        If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
            ' An explicit login entity takes precedence: a cost centre matches itself or, through
            ' the LIKE pattern built from the code plus "." by ToChildTree, its children; a client
            ' matches external objects of that client.
            FiltroUser = "AND (Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTree() & "')) "
        ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
            FiltroUser = "AND (Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "') "
        ElseIf Utilizador.NroEntidades <> 0 Then
            If Utilizador.TipoEntidade = "I" Then
                FiltroUser = "AND (Objectos.FlgTipEnt = 'I' AND CencustoFunc.CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            ElseIf Utilizador.TipoEntidade = "E" Then
                FiltroUser = "AND (Objectos.FlgTipEnt = 'E' AND ClienteFunc.CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            ElseIf Utilizador.TipoEntidade = "A" Then
                FiltroUser = "AND (CencustoFunc.CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR ClienteFunc.CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            End If
        End If

        'Sistemas
        If Utilizador.NroSistemas <> 0 Then
            ' Appended with &=, so a systems restriction is combined with whichever entity filter
            ' was chosen; each fragment starts with AND and ends with a space so the pieces
            ' concatenate after the WHERE clause.
            FiltroUser &= "AND (SistemasFunc.CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
        End If

        'Adicionar o Filtro da Fichas de Caracteristicas
        If Propriedades.MotorBD = "JET" Then
            ' Prepended so the tool flag and the CodObjecto.Tag match come first; JET takes True
            ' and SQL takes 1 for the boolean, and any other engine value adds neither condition.
            FiltroUser = "AND Objectos.ObjFermta = True AND Objectos.CodFunCnr = '" & Funções.FixString(CodObjecto.Tag) & "' " & FiltroUser
        ElseIf Propriedades.MotorBD = "SQL" Then
            FiltroUser = "AND Objectos.ObjFermta = 1 AND Objectos.CodFunCnr = '" & Funções.FixString(CodObjecto.Tag) & "' " & FiltroUser
        End If

        'Instrução SQL
        FiltroUser = "SELECT DISTINCT Objectos.CodObjeto, Objectos.DscObjeto, Objectos.CodFunCnr, Funcionario.NomFunCnr, Objectos.FlgTipEnt, Objectos.CodCenCst, " _
                        & DscParam.DscCentroCusto(Idioma) & ", Objectos.CodCliNte, Forneced.NomFtsFcd, Objectos.CodSistem, Objectos.FlgActivo, Objectos.IndObjeto, Objectos.CodObjLng, Objectos.FlgManute FROM " _
                        & "((((((Objectos LEFT JOIN Cencusto ON Objectos.CodCenCst = Cencusto.CodCenCst) " _
                        & "LEFT JOIN Funcionario ON Objectos.CodFunCnr = Funcionario.CodFunCnr) " _
                        & "LEFT JOIN Forneced ON Objectos.CodCliNte = Forneced.CodForNcd) " _
                        & "LEFT JOIN CencustoFunc ON Objectos.CodCenCst = CencustoFunc.CodCenCst) " _
                        & "LEFT JOIN ClienteFunc ON Objectos.CodCliNte = ClienteFunc.CodForNcd) " _
                        & "LEFT JOIN SistemasFunc ON Objectos.CodSistem = SistemasFunc.CodSistem) " _
                        & "WHERE (Objectos.FlgTipEnt = 'I' OR (Objectos.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) " _
                        & FiltroUser & Condicao

        'Carregar Listview
        Using Dados As DataSet = Funções.BDSelect(FiltroUser)
            ' The query uses DISTINCT because the left joins to the per-employee tables can return
            ' several rows for one object; Condicao is appended after all filters, so it must be
            ' text that can follow them.
            If Dados.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In Dados.Tables(0).Rows
                        Dim Item As New ListViewItem With {.Text = CStr(If(Not Row.IsNull("CodObjeto"), Row("CodObjeto"), ""))}
                        Item.SubItems.Add(If(Not Row.IsNull("DscObjeto"), Row("DscObjeto"), ""))

                        'Carregar Funcionário
                        CodTec = ""
                        ' Employee column shows "code - name", just the code, or stays empty, by
                        ' the same rule as the supplier column in CarregarEncomendas.
                        If Not Row.IsNull("CodFunCnr") AndAlso Row("CodFunCnr") <> "" Then CodTec = Row("CodFunCnr") & If(Not Row.IsNull("NomFunCnr") AndAlso Row("NomFunCnr") <> "", " - " & Row("NomFunCnr"), "")
                        Item.SubItems.Add(CodTec)

                        'Carregar Elemento
                        CodTec = ""
                        If Not Row.IsNull("FlgTipEnt") AndAlso Row("FlgTipEnt").ToString.ToUpper = "I" Then
                            ' Internal objects show the cost centre code followed by its
                            ' description from DscParam; external ones show the client code and
                            ' name; any other flag leaves the column empty.
                            If Not Row.IsNull("CodCenCst") AndAlso Row("CodCenCst") <> "" Then CodTec = Row("CodCenCst") & DscParam.DscCentroCusto(Row, Idioma, True)
                        ElseIf Not Row.IsNull("FlgTipEnt") AndAlso Row("FlgTipEnt").ToString.ToUpper = "E" Then
                            If Not Row.IsNull("CodCliNte") AndAlso Row("CodCliNte") <> "" Then CodTec = Row("CodCliNte") & If(Not Row.IsNull("NomFtsFcd") AndAlso Row("NomFtsFcd") <> "", " - " & Row("NomFtsFcd"), "")
                        End If
                        Item.SubItems.Add(CodTec)

                        'Carregar ForeColor e ImageIndex
                        If Not Row.IsNull("FlgActivo") AndAlso Row("FlgActivo") Then
                            ' Active objects use normal text; the icon depends on IndObjeto and
                            ' FlgManute: 45 for both, 10 for IndObjeto only, 44 for FlgManute
                            ' only, 9 for neither.
                            Item.ForeColor = SystemColors.WindowText
                            If Not Row.IsNull("IndObjeto") AndAlso Row("IndObjeto") Then
                                If Not Row.IsNull("FlgManute") AndAlso Row("FlgManute") Then
                                    Item.ImageIndex = 45
                                Else
                                    Item.ImageIndex = 10
                                End If
                            Else
                                If Not Row.IsNull("FlgManute") AndAlso Row("FlgManute") Then
                                    Item.ImageIndex = 44
                                Else
                                    Item.ImageIndex = 9
                                End If
                            End If
                        Else
                            ' Inactive objects are greyed with icon 11 whatever their other flags.
                            Item.ForeColor = Color.Gray
                            Item.ImageIndex = 11
                        End If

                        Lista.Add(Item)
                    Next

                    'Fixar os items no listview
                    LVParam.Items.AddRange(Lista.ToArray)

                Catch ex As System.Exception
                    Dim Erro As New Erro With {.Produto = Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            Dados.Clear()
        End Using

        'terminar listview
        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()

            If .Items.Count <> 0 Then
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F2976")
                ' Clearing is enabled only when there is something in the list.
                Limpar.Enabled = True
                LimparMenuItem.Enabled = True
            Else
                StatusLabel.Text = ""
                Limpar.Enabled = False
                LimparMenuItem.Enabled = False

                ' Show lets a caller refresh silently, skipping the "no results" message when the
                ' list is empty.
                If Show Then MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End With

        Funções.RedimListView(LVParam)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Carrega as ficha de montagens
    ''' </summary>
    ''' <param name="Condicao">Filtro para carregar no listview</param>
    ''' <remarks></remarks>
    Public Sub CarregarFMP(ByVal Condicao As String)

        'Carregar o Filtro do Utilizador
        Dim FiltroUser As String = String.Empty
        Dim Lista As New List(Of ListViewItem)
        Dim CodTec As String = String.Empty
        Dim Prd As Integer = 0

        'Iniciar Listview
        Cursor = Cursors.WaitCursor
        LVParam.Items.Clear()
        LVParam.ListViewItemSorter = Nothing
        LVParam.BeginUpdate()
        StatusLabel.Text = ""
        Application.DoEvents()

        'Acrescenta o filtro utilizador
        If Propriedades.MotorBD = "JET" Then
            ' Condicao must already contain the WHERE clause and end with a space, because the
            ' active filter is appended as an AND term and the whole text follows "FROM Fichas ".
            Condicao &= "AND FlgActivo = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
            Condicao &= "AND FlgActivo = 1 "
        End If

        'Instrução SQL
        FiltroUser = "SELECT CodFicha_, " & DscParam.DscFMP(Idioma) & ", Tempo_Fic, PrdFicha_, NroPrdReg, NroPrdFic FROM Fichas " & Condicao


        'Carregar Listview
        Using Dados As DataSet = Funções.BDSelect(FiltroUser)
            If Dados.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In Dados.Tables(0).Rows
                        Dim Item As New ListViewItem With {.Text = CStr(If(Not Row.IsNull("CodFicha_"), Row("CodFicha_"), ""))}
                        ' The description column comes from DscParam.DscFMP for the current
                        ' language, matching the description expression used in the SELECT.
                        Item.SubItems.Add(DscParam.DscFMP(Row, Idioma, False))
                        ' A null time is shown as zero.
                        Item.SubItems.Add(CDbl(If(Not Row.IsNull("Tempo_Fic"), Row("Tempo_Fic"), 0)).ToDecimal)


                        ' A null PrdFicha_ becomes -1, which suppresses the whole production
                        ' column below.
                        Prd = If(Row.IsNull("PrdFicha_"), -1, CInt(Row("PrdFicha_")))

                        CodTec = ""
                        ' Types 3 and above start with NroPrdReg (zero when null), formatted with
                        ' the space-grouped pattern and followed by UnidadeObjecto.
                        If Prd >= 3 Then
                            If Not Row.IsNull("NroPrdReg") Then
                                CodTec = CDbl(Row("NroPrdReg")).ToString("### ### ###")
                            Else
                                CodTec = CDbl(0).ToString("### ### ###")
                            End If
                            CodTec &= " " & UnidadeObjecto
                        End If
                        ' Except for type 6 and null, NroPrdFic is added, after " / " when a
                        ' register value is already present, and then a localized suffix for types
                        ' 0 to 5.
                        If Not Prd = 6 And Not Prd = -1 Then
                            If Not Row.IsNull("NroPrdFic") Then
                                If CodTec <> "" Then
                                    CodTec &= " / " & Row("NroPrdFic")
                                Else
                                    CodTec = Row("NroPrdFic")
                                End If
                            End If
                            ' The suffix repeats every three types: 0 and 3 use F0686, 1 and 4 use
                            ' F0687, 2 and 5 use F0688. For example, type 4 gives "<NroPrdReg>
                            ' <unit> / <NroPrdFic> <F0687 text>", while type 7 gives the same
                            ' figures with no suffix.
                            Select Case Prd
                                Case 0
                                    CodTec &= " " & Funções.LoadString("F0686")
                                Case 1
                                    CodTec &= " " & Funções.LoadString("F0687")
                                Case 2
                                    CodTec &= " " & Funções.LoadString("F0688")
                                Case 3
                                    CodTec &= " " & Funções.LoadString("F0686")
                                Case 4
                                    CodTec &= " " & Funções.LoadString("F0687")
                                Case 5
                                    CodTec &= " " & Funções.LoadString("F0688")
                            End Select
                        End If
                        ' Type 6 shows only the register figure and unit, and -1 leaves the column
                        ' empty.
                        Item.SubItems.Add(CodTec)

                        Lista.Add(Item)
                    Next

                    'Fixar os items no listview
                    LVParam.Items.AddRange(Lista.ToArray)

                Catch ex As System.Exception
                    Dim Erro As New Erro With {.Produto = Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            Dados.Clear()
        End Using

        'Terminar listview
        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()

            If .Items.Count <> 0 Then
                StatusLabel.Text = LVParam.Items.Count & " " & Funções.LoadString("F0425")
                Limpar.Enabled = True
                LimparMenuItem.Enabled = True
            Else
                StatusLabel.Text = ""
                Limpar.Enabled = False
                LimparMenuItem.Enabled = False

                ' This loader always shows the "no results" message when the list ends up empty.
                MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End With

        Funções.RedimListView(LVParam)
        Cursor = Cursors.Default
    End Sub

#End Region

End Class
