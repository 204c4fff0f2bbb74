' Fills the form's LVParam list view with one of three record kinds, each read by a single SQL
' query through Funções.BDSelect: maintenance requests, purchase requisitions, and maintenance
' plans from the Biblioteca table. Each loader follows the same path. It clears the list with the
' sorter detached, builds SQL from fixed text plus a caller-supplied Condicao, turns each row into
' a ListViewItem kept in a local list, and adds them in one AddRange. It then reattaches CSParam,
' sorts, sets the status labels and calls Funções.RedimListView. A failure while reading rows
' shows the Erro dialog and adds none of that load's rows.
Imports ObsaRen

Partial Public Class Param2
    Inherits Form

#Region "Carregar Pedidos 2000"
    ''' <summary>
    ''' Loads open maintenance requests into seven columns: number, employee, description, entity,
    ''' needed-by date, urgency and state. Filtro adds the object, system, cost centre and client
    ''' restrictions held in class fields.
    ''' </summary>
    Sub CarregarPedidos(ByVal Condicao As String, ByVal Filtro As Boolean)

        Dim SQLSTR As String = String.Empty
        Dim DatNcsPed As DateTime = #12:00:00 AM#
        Dim PriPedTrb As Integer = 0
        Dim LVI As List(Of ListViewItem) = New List(Of ListViewItem)
        Dim NovosPedidos As Integer = 0
        Dim PedidosMan As PedidosManParam = New PedidosManParam
        Dim RowDS As DataRow
        Dim LVItem As ListViewItem
        Dim NroPedTrb As String
        Dim Horas As Double = 0
        Dim StrTemp As String = String.Empty

        ' Detaching the sorter first means the clear and the AddRange below never sort, and the
        ' one sort happens after CSParam is set again.
        LVParam.ListViewItemSorter = Nothing
        LVParam.Items.Clear()
        LVParam.BeginUpdate()
        StatusLabel.Text = ""
        SLNovosPedidos.Text = ""

        ' Only states A and E are read, and external entities appear only when their supplier row
        ' has CodTipEnt C. Condicao and CondLoginEntidade are appended verbatim, so each must
        ' start with its own AND clause or be empty.
        SQLSTR = "SELECT PTs.NroPedTrb, PTs.CodFunCnr, Funcionario.NomFunCnr, PTs.DscPedTrb, PTs.CodObjeto, Objectos.DscObjeto, PTs.FlgTipEnt, PTs.CodCenCst, " _
            & DscParam.DscCentroCusto(Idioma) & ", PTs.CodCliNte, Forneced.NomFtsFcd, PTs.DatNcsPed, PTs.PriPedTrb, PTs.StaPedTrb, PTs.FlgNovoPt, PTs.FlgBakMsg, PTs.ObsPedTrb " _
            & "FROM ((((PTs LEFT JOIN Cencusto ON PTs.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Funcionario ON PTs.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Objectos ON PTs.CodObjeto = Objectos.CodObjeto) LEFT JOIN Forneced ON PTs.CodCliNte = Forneced.CodForNcd) " _
            & "WHERE (PTs.StaPedTrb = 'A' OR PTs.StaPedTrb = 'E') AND ((PTs.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C') OR PTs.FlgTipEnt = 'I') " & Condicao & Principal.PedManutenção.CondLoginEntidade
        ' The filter fragments are also appended directly, so each adds one more AND clause to the
        ' same WHERE.
        If Filtro Then
            If CodObjecto <> "" Then SQLSTR &= "AND PTs.CodObjeto = '" & Funções.FixString(CodObjecto) & "'"
            If CodSistema <> "" Then SQLSTR &= "AND PTs.CodSistem = '" & Funções.FixString(CodSistema) & "'"
            If CodCentroCusto <> "" Then SQLSTR &= "AND PTs.FlgTipEnt = 'I' AND PTs.CodCenCst = '" & Funções.FixString(CodCentroCusto) & "'"
            If CodCliente <> "" Then SQLSTR &= "AND PTs.FlgTipEnt = 'E' AND PTs.CodCliNte = '" & Funções.FixString(CodCliente) & "'"
        End If

        Using DS = Funções.BDSelect(SQLSTR)
            ' Count is used as a Boolean here, so zero tables or zero rows skip straight to
            ' clearing the set.
            If DS.Tables.Count Then
                If DS.Tables(0).Rows.Count Then
                    Try
                        ' Supplies the hours limits and urgency labels read in the loop, and is
                        ' read once for the whole load.
                        PedidosMan = Propriedades.PedidosManParam
                        '-----------------------------
                        For Each RowDS In DS.Tables(0).Rows
                            ' Rows with a null or non-numeric request number are dropped entirely,
                            ' not shown with an empty number.
                            If Not RowDS.IsNull("NroPedTrb") AndAlso IsNumeric(RowDS("NroPedTrb")) Then
                                LVItem = New ListViewItem
                                Dim SubLVItem As ListViewItem

                                ' Zero-padding keeps text sorting in numeric order; for example 42
                                ' becomes "00042".
                                NroPedTrb = CInt(RowDS("NroPedTrb")).ToString("00000")
                                LVItem.Text = NroPedTrb
                                ' SubLVItem refers to the same item as LVItem, so sub-items, image
                                ' and font all land on one row.
                                SubLVItem = LVItem
                                StrTemp = ""
                                ' Builds "code - name", shows only the code when the name is
                                ' empty, and gives an empty cell when the code is missing.
                                If Not RowDS.IsNull("CodFunCnr") AndAlso RowDS("CodFunCnr") <> "" Then StrTemp = RowDS("CodFunCnr") & (If(Not RowDS.IsNull("NomFunCnr") AndAlso RowDS("NomFunCnr") <> "", " - " & RowDS("NomFunCnr"), ""))
                                SubLVItem.SubItems.Add(StrTemp)
                                SubLVItem.SubItems.Add(If(Not RowDS.IsNull("DscPedTrb") AndAlso RowDS("DscPedTrb") <> "", RowDS("DscPedTrb"), ""))

                                '------------------------
                                '* PRIMEIRO A ENTIDADE
                                StrTemp = ""
                                ' The entity cell joins the object with either the cost centre
                                ' (type I) or the client (type E) using " / ". For example, object
                                ' M1 "Pump" with cost centre C7 gives "M1 - Pump / C7" plus the
                                ' DscParam text.
                                If Not RowDS.IsNull("CodObjeto") AndAlso RowDS("CodObjeto") <> "" Then StrTemp = RowDS("CodObjeto") & (If(Not RowDS.IsNull("DscObjeto") AndAlso RowDS("DscObjeto") <> "", " - " & RowDS("DscObjeto"), ""))
                                If Not RowDS.IsNull("FlgTipEnt") AndAlso RowDS("FlgTipEnt").ToString.ToUpper = "I" Then
                                    If Not RowDS.IsNull("CodCenCst") AndAlso RowDS("CodCenCst") <> "" Then StrTemp &= (If(StrTemp <> "", " / ", "")) & RowDS("CodCenCst") & DscParam.DscCentroCusto(RowDS, Idioma, True)
                                ElseIf Not RowDS.IsNull("FlgTipEnt") AndAlso RowDS("FlgTipEnt").ToString.ToUpper = "E" Then
                                    If Not RowDS.IsNull("CodCliNte") AndAlso RowDS("CodCliNte") <> "" Then StrTemp &= (If(StrTemp <> "", " / ", "")) & RowDS("CodCliNte") & (If(Not RowDS.IsNull("NomFtsFcd") AndAlso RowDS("NomFtsFcd") <> "", " - " & RowDS("NomFtsFcd"), ""))
                                End If
                                SubLVItem.SubItems.Add(StrTemp)

                                ' A null date becomes the default DateTime, which the next line
                                ' treats as "no date" and shows as an empty cell.
                                DatNcsPed = CDate(If(Not RowDS.IsNull("DatNcsPed"), RowDS("DatNcsPed"), Nothing))
                                SubLVItem.SubItems.Add(If(DatNcsPed <> Nothing, DatNcsPed.ToString(Propriedades.DateFormat & " HH:mm"), ""))

                                '* ESTADO DA URGENCIA - PLANEAMENTO DE PEDIDOS DE MANUTENÇÃO
                                PriPedTrb = CInt(If(Not RowDS.IsNull("PriPedTrb"), RowDS("PriPedTrb"), 3))
                                ' A null priority counts as 3 and keeps the fourth urgency label,
                                ' and Horas only matters for priorities 0 to 2.
                                StrTemp = PedidosMan.GrauUrgencia04
                                If Not RowDS.IsNull("PriPedTrb") Then
                                    ' Each of priorities 0, 1 and 2 sets both the hours allowed
                                    ' and its label, while 3 sets only the label and is never
                                    ' timed.
                                    Select Case RowDS("PriPedTrb")
                                        Case 0
                                            Horas = PedidosMan.PedidosEmergentes
                                            StrTemp = PedidosMan.GrauUrgencia01
                                        Case 1
                                            Horas = PedidosMan.PedidosUrgentes
                                            StrTemp = PedidosMan.GrauUrgencia02
                                        Case 2
                                            Horas = PedidosMan.PedidosNormais
                                            StrTemp = PedidosMan.GrauUrgencia03
                                        Case 3
                                            StrTemp = PedidosMan.GrauUrgencia04
                                    End Select
                                End If
                                SubLVItem.SubItems.Add(StrTemp)

                                '------------------------
                                StrTemp = ""
                                If Not RowDS.IsNull("StaPedTrb") Then
                                    Select Case RowDS("StaPedTrb").ToString.ToUpper
                                        Case "P"
                                            StrTemp = Funções.LoadString("F1668")
                                            SubLVItem.ImageIndex = 9
                                        Case "O"
                                            StrTemp = Funções.LoadString("F2215")
                                            SubLVItem.ImageIndex = 21
                                        Case "A"
                                            StrTemp = Funções.LoadString("F1669")
                                            ' Only state A is coloured by elapsed time, and
                                            ' priority 3 always gets image 10.
                                            If PriPedTrb = 3 Then
                                                SubLVItem.ImageIndex = 10
                                            Else
                                                ' Image 10 covers the first 80% of the allowed
                                                ' hours, 11 covers the rest, and 12 is past the
                                                ' limit. With 24 hours from 08:00, that is 10 until
                                                ' 03:12 next day, 11 until 08:00, then 12.
                                                If Now <= DatNcsPed.AddHours(Horas * 0.8) Then
                                                    SubLVItem.ImageIndex = 10
                                                ElseIf Now > DatNcsPed.AddHours(Horas * 0.8) And Now <= DatNcsPed.AddHours(Horas) Then
                                                    SubLVItem.ImageIndex = 11
                                                Else
                                                    SubLVItem.ImageIndex = 12
                                                End If
                                            End If
                                        Case "N"
                                            StrTemp = Funções.LoadString("F1670")
                                            SubLVItem.ImageIndex = 13
                                        Case "E"
                                            StrTemp = Funções.LoadString("F1671")
                                            SubLVItem.ImageIndex = 14
                                        Case "T"
                                            StrTemp = Funções.LoadString("F1672")
                                            SubLVItem.ImageIndex = 15
                                        Case "H"
                                            StrTemp = Funções.LoadString("F1673")
                                            SubLVItem.ImageIndex = 16
                                    End Select
                                End If
                                SubLVItem.SubItems.Add(StrTemp)
                                '------------------------
                                ' PEDIDOS NOVOS E PEDIDOS ALTERADOS
                                If Not RowDS.IsNull("FlgNovoPt") AndAlso CBool(RowDS("FlgNovoPt")) Then
                                    ' The ElseIf below means a row with both the new flag and the
                                    ' message flag is counted and bolded once.
                                    NovosPedidos += 1
                                    LVItem.Font = New Font(LVParam.Font, FontStyle.Bold)
                                ElseIf Not RowDS.IsNull("FlgBakMsg") AndAlso CBool(RowDS("FlgBakMsg")) Then
                                    NovosPedidos += 1
                                    LVItem.Font = New Font(LVParam.Font, FontStyle.Bold)
                                End If

                                '-----------------------------
                                LVItem.Tag = If(Not RowDS.IsNull("ObsPedTrb"), RowDS("ObsPedTrb"), "")
                                ' The observations text travels in Tag so other handlers can reach
                                ' it from the selected item.
                                LVI.Add(LVItem)
                            End If
                        Next
                        '-----------------------------
                        LVParam.Items.AddRange(LVI.ToArray)

                    Catch ex As Exception
                        ' Any error in the loop lands here before AddRange, so the list stays
                        ' empty for this load.
                        Dim Erro As New Erro
                        Erro.Produto = Principal.Produto
                        Erro.CodErro.Text = ex.Message
                        Erro.ShowDialog()
                    End Try
                End If
            End If
            ' Runs whether or not rows were found, before the Using block releases the set.
            DS.Clear()
        End Using

        With LVParam
            '-----------------------------
            .ListViewItemSorter = CSParam
            ' Sorting by the stored column and order keeps the user's last sort across reloads,
            ' and the header icon is set to match.
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)

            '-----------------------------
            .EndUpdate()
            ' Count and the new-request total are used as Booleans, so zero leaves the labels
            ' empty instead of showing "0".
            If .Items.Count Then StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1645") Else StatusLabel.Text = ""
            If NovosPedidos Then SLNovosPedidos.Text = NovosPedidos & " " & Funções.LoadString("F1675") Else SLNovosPedidos.Text = ""
            .Select()
            .Focus()
        End With

        ' Runs last, after the items are in place and sorted.
        Funções.RedimListView(LVParam)
    End Sub

#End Region

#Region "Carregar Pedidos 2001"
    ''' <summary>
    ''' Loads purchase requisitions into five columns: number, employee, description, needed-by date
    ''' and state. The state set depends on PedCompraAprovados.
    ''' </summary>
    Sub CarregarPedidosCompra(ByVal Condicao As String)
        Dim SQLSTR As String = String.Empty
        Dim DatNcsPed As DateTime = #12:00:00 AM#
        Dim LVI As List(Of ListViewItem) = New List(Of ListViewItem)
        Dim NovosPedidos As Integer = 0
        Dim StrTemp As String = String.Empty
        Dim RowDS As DataRow
        Dim LVItem As ListViewItem
        Dim N As Integer

        ' The wait cursor and DoEvents let the cleared list and labels repaint before the query
        ' blocks the UI thread.
        Cursor = Cursors.WaitCursor
        LVParam.Items.Clear()
        LVParam.ListViewItemSorter = Nothing
        StatusLabel.Text = ""
        SLNovosPedidos.Text = ""
        Application.DoEvents()

        ' When true, the query reads states A and E. Otherwise it reads only state P, the
        ' requisitions still pending approval.
        If PedCompraAprovados Then
            SQLSTR = "SELECT DISTINCT(ReqCompra.UltReqCmp), ReqCompra.NroReqCmp, ReqCompra.CodFunCnr, Funcionario.NomFunCnr, ReqCompra.DscPedTrb, ReqCompra.DatNcsPed, ReqCompra.StaPedTrb, ReqCompra.FlgNovoPt, ReqCompra.FlgBakMsg " _
                & "FROM ((ReqCompra LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN ItReqCompra ON ReqCompra.UltReqCmp = ItReqCompra.UltReqCmp) " _
                & "WHERE (ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'E') " & Condicao & Principal.PedCompra.CondLoginEntidade
        Else
            ' The join to ItReqCompra repeats a requisition once per item line, and DISTINCT
            ' applies to the whole select list, so the repeats collapse back to one row each.
            SQLSTR = "SELECT DISTINCT(ReqCompra.UltReqCmp), ReqCompra.NroReqCmp, ReqCompra.CodFunCnr, Funcionario.NomFunCnr, ReqCompra.DscPedTrb, ReqCompra.DatNcsPed, ReqCompra.StaPedTrb, ReqCompra.FlgNovoPt, ReqCompra.FlgBakMsg " _
                & "FROM ((ReqCompra LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN ItReqCompra ON ReqCompra.UltReqCmp = ItReqCompra.UltReqCmp) " _
                & "WHERE (ReqCompra.StaPedTrb = 'P') " & Condicao & Principal.PedCompra.CondLoginEntidade
        End If

        ' DS is not declared in this method, so it refers to a member of the class, and the result
        ' is not wrapped in Using here.
        DS = Funções.BDSelect(SQLSTR)
        ' Only the table count is checked; an empty table simply runs the loop zero times.
        If DS.Tables.Count Then
            Try
                '-----------------------------
                For Each RowDS In DS.Tables(0).Rows
                    LVItem = New ListViewItem
                    ' Tag carries the requisition key, or -1 when it is null.
                    LVItem.Tag = If(Not RowDS.IsNull("UltReqCmp"), RowDS("UltReqCmp"), -1)

                    StrTemp = ""
                    ' A null or non-numeric number leaves the first cell empty but still lists the
                    ' row. A valid number is padded to seven digits, so 1234 becomes "0001234".
                    If Not RowDS.IsNull("NroReqCmp") AndAlso IsNumeric(RowDS("NroReqCmp")) Then
                        N = CInt(RowDS("NroReqCmp"))
                        StrTemp = N.ToString("0000000")
                    End If
                    LVItem.Text = StrTemp

                    '------------------------
                    StrTemp = ""
                    If Not RowDS.IsNull("CodFunCnr") AndAlso RowDS("CodFunCnr") <> "" Then
                        StrTemp = RowDS("CodFunCnr")
                        If Not RowDS.IsNull("NomFunCnr") AndAlso RowDS("NomFunCnr") <> "" Then StrTemp &= " - " & RowDS("NomFunCnr")
                    End If
                    LVItem.SubItems.Add(StrTemp)
                    With RowDS
                        ' Uses the same empty-or-text rule as the employee cell, without appending
                        ' a name.
                        If Not .IsNull("DscPedTrb") AndAlso RowDS("DscPedTrb") <> "" Then LVItem.SubItems.Add(.Item("DscPedTrb")) Else LVItem.SubItems.Add("")
                    End With

                    ' As in the maintenance loader, a null date shows as an empty cell.
                    DatNcsPed = CDate(If(Not RowDS.IsNull("DatNcsPed"), RowDS("DatNcsPed"), Nothing))
                    If DatNcsPed <> Nothing Then LVItem.SubItems.Add(DatNcsPed.ToString(Propriedades.DateFormat & " HH:mm")) Else LVItem.SubItems.Add("")

                    '------------------------
                    StrTemp = ""
                    If Not RowDS.IsNull("StaPedTrb") Then
                        ' Unlike the maintenance loader, no time-based colouring is done. States
                        ' N, T and H are shown in grey, and states not listed leave both text and
                        ' image unset.
                        Select Case RowDS("StaPedTrb").ToString.ToUpper
                            Case "P"
                                StrTemp = Funções.LoadString("F1668")
                                LVItem.ImageIndex = 9
                            Case "A"
                                StrTemp = Funções.LoadString("F1669")
                                LVItem.ImageIndex = 10
                            Case "N"
                                StrTemp = Funções.LoadString("F1670")
                                LVItem.ForeColor = Color.Gray
                                LVItem.ImageIndex = 13
                            Case "E"
                                StrTemp = Funções.LoadString("F1671")
                                LVItem.ImageIndex = 14
                            Case "T"
                                StrTemp = Funções.LoadString("F1672")
                                LVItem.ForeColor = Color.Gray
                                LVItem.ImageIndex = 15
                            Case "H"
                                StrTemp = Funções.LoadString("F1673")
                                LVItem.ForeColor = Color.Gray
                                LVItem.ImageIndex = 16
                        End Select
                    End If
                    LVItem.SubItems.Add(StrTemp)
                    '------------------------
                    ' PEDIDOS NOVOS E PEDIDOS ALTERADOS
                    If Not RowDS.IsNull("FlgNovoPt") AndAlso CBool(RowDS("FlgNovoPt")) Then
                        NovosPedidos += 1
                        ' New or changed requisitions are bolded with a fixed font rather than one
                        ' derived from LVParam.Font.
                        LVItem.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
                    ElseIf Not RowDS.IsNull("FlgBakMsg") AndAlso CBool(RowDS("FlgBakMsg")) Then
                        NovosPedidos += 1
                        LVItem.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold)
                    End If
                    '------------------------
                    LVI.Add(LVItem)
                Next
                '-----------------------------
                LVParam.Items.AddRange(LVI.ToArray)
            Catch ex As Exception
                Dim Erro As New Erro
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try
        End If
        ' Runs even when no table came back, keeping the set empty between loads.
        DS.Clear()
        With LVParam
            '-----------------------------
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)

            '-----------------------------
            If .Items.Count Then StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F3273") Else StatusLabel.Text = ""
            ' Uses its own resource keys for the labels, so the purchase list reports its counts
            ' in its own wording.
            If NovosPedidos Then SLNovosPedidos.Text = NovosPedidos & " " & Funções.LoadString("F3276") Else SLNovosPedidos.Text = ""

            '-----------------------------
            .Focus()
            .Select()
        End With
        Funções.RedimListView(LVParam)
        ' Restored only at the end, after sorting and column resizing are done.
        Cursor = Cursors.Default
    End Sub

#End Region

#Region "Carregar Plano Manutenção 2005"
    ''' <summary>
    ''' Loads maintenance plans into four columns: code, library description, object type and
    ''' preparation type. Condicao supplies everything after the FROM clause, so it must contain its
    ''' own WHERE or ORDER BY, or be empty to list all plans.
    ''' </summary>
    Public Sub CarregarPlanosManutencao(ByVal Condicao As String)
        Dim SQLSTR As String = String.Empty

        '-----------------------------
        Dim LVI As List(Of ListViewItem) = New List(Of ListViewItem)
        LVParam.Items.Clear()
        LVParam.ListViewItemSorter = Nothing
        LVParam.BeginUpdate()
        StatusLabel.Text = ""
        Application.DoEvents()

        '*************

        SQLSTR = "SELECT Biblioteca.UltPlnMan, Biblioteca.CodPlnMan, " & DscParam.DscBiblioteca(Idioma) & ", Biblioteca.CodTipObj, " & DscParam.DscTipObjecto(Idioma) & ", Biblioteca.CodTipPrd, " & DscParam.DscTipPreparacao(Idioma) & ", Biblioteca.FlgActivo " _
            & "FROM ((Biblioteca LEFT JOIN TipObjeto ON Biblioteca.CodTipObj = TipObjeto.CodTipObj) LEFT JOIN TiposTrbPdr ON Biblioteca.CodTipPrd = TiposTrbPdr.CodTipPrd) " _
            & Condicao
        ' The description columns come from DscParam for the current Idioma, and the DscParam row
        ' calls below read from that same row.
        Using DS = Funções.BDSelect(SQLSTR)
            If DS.Tables.Count Then
                Try
                    ' LEITURA DOS DADOS E INSERÇÃO NA LISTVIEW
                    Dim LVItem As ListViewItem
                    For Each RowDS As DataRow In DS.Tables(0).Rows
                        LVItem = New ListViewItem()
                        ' Tag holds the plan key for later lookups, or an empty string when the
                        ' key is null.
                        LVItem.Tag = If(Not RowDS.IsNull("UltPlnMan"), RowDS("UltPlnMan"), "")
                        LVItem.Text = If(Not RowDS.IsNull("CodPlnMan"), RowDS("CodPlnMan"), "")
                        LVItem.SubItems.Add(DscParam.DscBiblioteca(RowDS, Idioma, False))

                        ' Each type cell is the code followed by the DscParam description text; a
                        ' null code leaves only the description.
                        LVItem.SubItems.Add((If(Not RowDS.IsNull("CodTipObj"), RowDS("CodTipObj"), "")) & DscParam.DscTipObjecto(RowDS, Idioma, True))
                        LVItem.SubItems.Add((If(Not RowDS.IsNull("CodTipPrd"), RowDS("CodTipPrd"), "")) & DscParam.DscTipPreparacao(RowDS, Idioma, True))

                        ' Only an explicit false greys the item out, so a null FlgActivo shows as
                        ' active.
                        If Not RowDS.IsNull("FlgActivo") AndAlso Not CBool(RowDS("FlgActivo")) Then LVItem.ForeColor = Color.Gray
                        LVI.Add(LVItem)
                    Next
                    ' All items are added in one call, which only happens if every row was read
                    ' without error.
                    LVParam.Items.AddRange(LVI.ToArray)
                Catch ex As Exception
                    Dim Erro As New Erro

                    Erro.Produto = Principal.Produto
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using
        '*************
        With LVParam
            ' The sort is restored as in the other loaders, but this list sets only the item count
            ' label and has no new-item counter.
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()
            If .Items.Count Then StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F2565") Else StatusLabel.Text = ""
            .Select()
            .Focus()
        End With
        ' Runs after EndUpdate, so it acts on the final, sorted set of items.
        Funções.RedimListView(LVParam)
    End Sub
#End Region
End Class
