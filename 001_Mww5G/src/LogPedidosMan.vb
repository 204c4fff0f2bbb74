' Shows the history of one maintenance request: its state changes in LVLogPT and its linked work
' orders in LVLogOT. The user can step through the requests listed in
' Principal.PedManutenção.LVPedidos. On load, AbrirLogPedido reads the current row of that list
' and sets Reg and TotalReg. It then calls CarregarPedido, which caches the request in
' RegPedidoMan, sets NroPedido and calls LerLogPedido to rebuild both lists from the database. The
' navigation buttons, the F4 picker, typing into CodPedMan and the search box all lead back to
' CarregarPedido or LerLogPedido. The state these paths share is NroPedido, Reg, TotalReg and
' CodPedMan.Tag.
Imports ObsaRen
Imports WindowsControl

Public Class LogPedidosMan

    ''' <summary>
    ''' All four helper objects get the same Principal.Produto, so strings, parameters, properties
    ''' and alarm checks all use the same product.
    ''' </summary>
    Private Funcoes As New Functions With {.Produto = Principal.Produto}
    Private Parametros As New Parametros With {.Produto = Principal.Produto}
    Private Propriedades As New Properties With {.Produto = Principal.Produto}
    Private Trabalhos As New Trabalhos With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Sorter for the work order list. LerLogPedido detaches it while filling the list and attaches
    ''' it again afterwards.
    ''' </summary>
    Private CSLogOT As New ListViewSorter
    ''' <summary>
    ''' Sorter for the state list, handled the same way as CSLogOT.
    ''' </summary>
    Private CSLogPT As New ListViewSorter
    ''' <summary>
    ''' Request number that all three queries in LerLogPedido filter on. CarregarPedido sets it to
    ''' the record's number, and ProcurarPedido sets it directly from the search box.
    ''' </summary>
    Private NroPedido As String = String.Empty
    ''' <summary>
    ''' Cached request record. CarregarPedido asks Parametros to load it again only when the
    ''' requested number differs from the one already held.
    ''' </summary>
    Private RegPedidoMan As New Parametros.PedidoMan
    ''' <summary>
    ''' Zero-based position of the current request in the display order of the main request list.
    ''' Labels show it plus one.
    ''' </summary>
    Private Reg As Int32 = 0
    ''' <summary>
    ''' Number of items in the main request list. Only AbrirLogPedido sets it, and MoveLast and
    ''' MoveNext use it as the upper bound.
    ''' </summary>
    Private TotalReg As Int32 = 0

#Region "Rotinas"
    ''' <summary>
    ''' Fills both image lists in a fixed order. The ImageIndex values assigned in LerLogPedido
    ''' depend on that order.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        '
        ' Criar as imagens
        '
        With ImageListPT
            ' Keys "0" to "9" are added in sequence, so each key equals its index. For example,
            ' ImageIndex 9, used for log code "D", shows ObjInativo, and 8, used for "O", shows
            ' Orcamentos.
            .Images.Add("0", My.Resources.OTCinzento)
            .Images.Add("1", My.Resources.OTVerde)
            .Images.Add("2", My.Resources.OTAmarela)
            .Images.Add("3", My.Resources.OTVermelha)
            .Images.Add("4", My.Resources.ObjectoInactivo)
            .Images.Add("5", My.Resources.OTEmCurso)
            .Images.Add("6", My.Resources.PedAtendido)
            .Images.Add("7", My.Resources.OTEncerrada)
            .Images.Add("8", My.Resources.Orcamentos)
            .Images.Add("9", My.Resources.ObjInativo)
        End With
        ' Indexes 0 to 3 are the planned-order colours the alarm check maps to: green 0, yellow 1,
        ' red 2, orange 3. Indexes 4 to 8 are used by the work order states "EM" (4 or 5), "TM"
        ' (6), "HI" (7) and "NR" (8).
        With ImageListOT
            .Images.Add("0", My.Resources.OTPlaneadoVerde26)
            .Images.Add("1", My.Resources.OTPlaneadoAmarelo26)
            .Images.Add("2", My.Resources.OTPlaneadoVermelho26)
            .Images.Add("3", My.Resources.OTPlaneadoLaranja26)
            .Images.Add("4", My.Resources.OTEmCurso26)
            .Images.Add("5", My.Resources.OTEmCursoAtrasado26)
            .Images.Add("6", My.Resources.OTterminado26)
            .Images.Add("7", My.Resources.OTEncerrada26)
            .Images.Add("8", My.Resources.OTNaoRealizada26)
        End With
    End Sub

    ''' <summary>
    ''' Loads captions, builds the columns of both lists with their sorters, and then loads the
    ''' current request. The columns must exist before AbrirLogPedido fills the lists.
    ''' </summary>
    Private Sub LogPedidosMan_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With Funcoes
            Me.Text = .LoadString("F5264")
            PedMan.Text = .LoadString("F0925")
            ' Gray text marks ProcurarPor as showing placeholder text. The focus, key and text
            ' handlers test this colour to tell the placeholder from real input.
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = .LoadString("F0363")
            LBAlterada.Text = .LoadString("F4304") + ":"
            Fechar.Text = .LoadString("F0004")
        End With
        '
        ' ocultar o botão altenativo
        '
        PBLimpar.Visible = False
        '
        ' criar as colunas ListView LogPedido
        '
        With LVLogPT
            ' LerLogPedido fills these three columns with the formatted date, the state text from
            ' LoadString, and the employee code followed by " - name" when a name exists.
            .Columns.Add(Funcoes.LoadString("F0104"), 150, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F1315"), 300, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0122"), 360, HorizontalAlignment.Left)
            '
            ' Pode ser alterado
            '
            CSLogPT.SortColumn = 0
            CSLogPT.Data = True
            CSLogPT.Numeric = False
            ' The sorter stays attached here. LerLogPedido removes it before adding items and
            ' restores it before calling Sort, so the list is sorted once after it is filled.
            .ListViewItemSorter = CSLogPT
        End With

        With LVLogOT
            ' Columns receive, in order: "code - description" of the work order, the technician,
            ' the state text, the programmed date, the start date and the end date.
            .Columns.Add(Funcoes.LoadString("F0050"), 220, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0908"), 200, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0095"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0417"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0123"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0124"), 100, HorizontalAlignment.Left)
            CSLogOT.Data = True
            CSLogOT.Numeric = False
            ' The work order list is sorted ascending on column 2, the state text.
            CSLogOT.SortColumn = 2
            CSLogOT.Order = SortOrder.Ascending
            .ListViewItemSorter = CSLogOT
            .Sort()
        End With
        '
        ' active a registação do Log 
        '
        Call AbrirLogPedido()
        ' Puts initial focus on the close button, so Enter or Space closes the form.
        Me.ActiveControl = Fechar
    End Sub

    ''' <summary>
    ''' Syncs the form with the main request list. It takes the selected row, or the first row in
    ''' display order when nothing is selected, records its position and count, and loads that
    ''' request. With an empty list it only disables navigation.
    ''' </summary>
    Public Sub AbrirLogPedido()
        Dim ListaPedidosManObj As ObjListView = Principal.PedManutenção.LVPedidos

        ' TotalReg is taken once here. Rows added to or removed from the main list later are not
        ' reflected until this method runs again.
        TotalReg = ListaPedidosManObj.Items.Count

        ' The branch below relies on SelectedItem, which needs at least one row. That is why both
        ' the count check and the forced selection come first.
        If TotalReg <> 0 Then
            ' Colocar foco na Lista de Objectos
            If (ListaPedidosManObj.SelectedItems.Count = 0) Then
                ' Selecting the first row in display order guarantees that SelectedItem is not
                ' Nothing when the position is read a few lines below.
                Dim Primeiro As BrightIdeasSoftware.OLVListItem = ListaPedidosManObj.GetNthItemInDisplayOrder(0)
                ListaPedidosManObj.SelectedObject = Primeiro.RowObject
                ListaPedidosManObj.EnsureModelVisible(Primeiro.RowObject)
            End If
            '
            Reg = ListaPedidosManObj.GetDisplayOrderOfItemIndex(ListaPedidosManObj.SelectedItem.Index)
            ' Reg is zero-based, so the label adds one. For example, Reg 0 with 12 rows shows "1 /
            ' 12".
            Me.Registo.Text = Me.Reg + 1 & " / " & TotalReg
            MoveFirst.Enabled = True
            MoveLast.Enabled = True
            MoveNext.Enabled = True
            MovePrevious.Enabled = True
            Registo.Enabled = True
            '
            ' Carrega o Pedido
            '
            Call CarregarPedido(CType(ListaPedidosManObj.SelectedObjects.Item(0), PedidosManObjListView).NroPedido.ToString("00000"))
        Else
            ' No rows: on a freshly opened form Reg is still 0, so this shows "0 / 0", and all
            ' navigation controls are disabled.
            Me.Registo.Text = Reg & " / " & TotalReg
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Pedido is expected in the five-digit form produced by ToString("00000"), e.g. 42 becomes
    ''' "00042". Callers in the navigation handlers pass that form, and VerificarPedido passes
    ''' CodPedMan.Tag as it stands. After this call the number is also stored in NroPedido before
    ''' LerLogPedido runs.
    ''' </summary>
    Public Sub CarregarPedido(ByVal Pedido As String)
        With RegPedidoMan
            '
            ' Já foi carregado ?
            '
            If String.IsNullOrEmpty((.NroPedido)) Or (.NroPedido <> Pedido) Then
                '
                ' Não foi carregado
                ' Carregar Dados do Pedido
                '
                .NroPedido = Pedido
                ' Runs only when the cached record belongs to another request. Moving back and
                ' forth onto the same request reuses RegPedidoMan without another database read.
                Call Parametros.CarregarPedidoMan(RegPedidoMan)
            End If
            '
            ' Existe
            '
            CodPedMan.Tag = .NroPedido
            ' The text box shows the record's Texto in upper case, and the request number is kept
            ' in Tag.
            CodPedMan.Text = .Texto.ToUpper
            ' LerLogPedido reads NroPedido rather than a parameter, so it must be set before the
            ' call below.
            NroPedido = .NroPedido
            '
            ' ler LogPedido
            '
            Call LerLogPedido()
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds both lists for NroPedido. The state list comes from the PTsLog rows, or from four
    ''' user and date pairs in PTs when the log has no rows. The work order list comes from
    ''' CalibraPTs joined with the planning tables. Each list is filled through ItemsLista and added
    ''' in one AddRange.
    ''' </summary>
    Public Sub LerLogPedido()
        Dim SQLQuery As String
        Dim RegOTAlarm As New ObsaRen.OTAlarme
        Dim VlData As Date
        Dim LVIPedidos As ListViewItem
        Dim StaOT As String
        Dim ItemsLista As New List(Of ListViewItem)
        Dim CodLog As String
        Dim PedidoPT As Boolean = False
        '
        ' Limpar Lista de Pedidos
        '
        LVLogPT.Items.Clear()
        ' Each list's sorter is removed and BeginUpdate is called here. The matching EndUpdate
        ' calls come after each list is filled further down, so both lists stay frozen until their
        ' own AddRange is done.
        LVLogPT.ListViewItemSorter = Nothing
        LVLogPT.BeginUpdate()
        LVLogOT.Items.Clear()
        LVLogOT.ListViewItemSorter = Nothing
        LVLogOT.BeginUpdate()
        '
        ' DataAlterada
        '
        Me.DataAlterada.Text = ""
        '
        ' CodAlterada
        '
        Me.CodAlterada.Text = ""
        '----------------------
        '
        ' Log Estado do Pedido
        '
        '----------------------
        SQLQuery = "SELECT PTsLog.DatAptLog, " & _
                   "PTsLog.CodAptLog, " & _
                   "PTsLog.CodFunCnr, " & _
                   "Funcionario.NomFunCnr " & _
                   "FROM (PTsLog LEFT JOIN Funcionario ON PTsLog.CodFunCnr = Funcionario.CodFunCnr) " & _
                   "WHERE PTsLog.NroPedTrb = '" & Funcoes.FixString(NroPedido) & "' ORDER BY PTsLog.DatAptLog"
        ' The log query is ordered by DatAptLog. The row order therefore decides which "U" row the
        ' labels end on and how equal neighbours are collapsed below.
        Using DS As DataSet = Funcoes.BDSelect(SQLQuery)
            '
            ' Carregar Técnicos do Pedido
            '
            If DS.Tables.Count <> 0 Then
                Try
                    ' Every log row, including "U" rows and rows with unknown or null codes, sets
                    ' PedidoPT. The PTs fallback further down runs only when the log query returns
                    ' no rows at all.
                    For Each DR As DataRow In DS.Tables(0).Rows

                        ' A null code becomes "", which matches no case below, so that row adds
                        ' nothing.
                        CodLog = If(Not DR.IsNull("CodAptLog"), DR.Item("CodAptLog").ToString.ToUpper, "")
                        Select Case CodLog
                            ' "U" rows add no list item. They overwrite the two labels, so after
                            ' the loop the labels hold the date and employee of the last "U" row
                            ' in date order.
                            Case "U"
                                '
                                ' Até ao momento registo mais actual
                                ' Irá ficar com o foco
                                '
                                ' Data
                                '
                                Me.DataAlterada.Text = If(DR.IsNull("DatAptLog"), "", CType(DR.Item("DatAptLog"), Date).ToString(Propriedades.DateFormat & " HH:mm"))
                                '
                                ' Quem Efectuou Registo Último
                                '
                                If Not DR.IsNull("CodFunCnr") Then

                                    ' Code and name are only shown when they are non-null and
                                    ' non-empty. The name is appended to the code as " - name".
                                    If DR.Item("CodFunCnr") <> "" Then
                                        CodAlterada.Text = DR.Item("CodFunCnr")
                                        '
                                        ' Nome
                                        '
                                        If Not DR.IsNull("NomFunCnr") Then
                                            If DR.Item("NomFunCnr") <> "" Then
                                                Me.CodAlterada.Text &= " - " & DR.Item("NomFunCnr")
                                            End If
                                        End If
                                    End If
                                End If
                            ' Each of these nine codes becomes one list item with its own image
                            ' and state text. Other codes are ignored apart from setting PedidoPT.
                            Case "I", "D", "P", "O", "A", "N", "E", "T", "H"
                                '
                                ' Tratar Infomraçao
                                ' Histórico Estado Alterado
                                '
                                LVIPedidos = New ListViewItem
                                '
                                ' Data
                                '
                                With LVIPedidos
                                    ' The date uses the application's DateFormat plus hours and
                                    ' minutes. A null date leaves the first column empty.
                                    .Text = If(DR.IsNull("DatAptLog"), "", CType(DR.Item("DatAptLog"), Date).ToString(Propriedades.DateFormat & " HH:mm"))

                                    Select Case CodLog
                                        ' Codes "I" and "P" share image 0, while every other code
                                        ' here has its own image. This matters for the collapsing
                                        ' of consecutive rows below.
                                        Case "I"
                                            .ImageIndex = 0
                                            .SubItems.Add(Funcoes.LoadString("F4303"))

                                        Case "D"
                                            .ImageIndex = 9
                                            .SubItems.Add(Funcoes.LoadString("F4305"))

                                        Case "P"
                                            .ImageIndex = 0
                                            .SubItems.Add(Funcoes.LoadString("F1668"))
                                        Case "O"
                                            .ImageIndex = 8
                                            .SubItems.Add(Funcoes.LoadString("F2215"))
                                        Case "A"
                                            .ImageIndex = 1
                                            .SubItems.Add(Funcoes.LoadString("F1669"))
                                        Case "N"
                                            .ImageIndex = 4
                                            .SubItems.Add(Funcoes.LoadString("F1670"))
                                        Case "E"
                                            .ImageIndex = 5
                                            .SubItems.Add(Funcoes.LoadString("F1671"))
                                        Case "T"
                                            .ImageIndex = 6
                                            .SubItems.Add(Funcoes.LoadString("F1672"))
                                        Case "H"
                                            .ImageIndex = 7
                                            .SubItems.Add(Funcoes.LoadString("F1673"))
                                    End Select
                                    '
                                    ' Quem Efectuou Registo Último
                                    '
                                    If Not DR.IsNull("CodFunCnr") AndAlso DR.Item("CodFunCnr") <> "" Then
                                        '
                                        ' Código
                                        '
                                        .SubItems.Add(DR.Item("CodFunCnr"))
                                        '
                                        ' Nome
                                        '
                                        If Not DR.IsNull("NomFunCnr") Then
                                            If DR.Item("NomFunCnr") <> "" Then
                                                ' SubItems(0) is the item's own text, so SubItems(2)
                                                ' is the employee code added just above, and the
                                                ' name is appended to it.
                                                .SubItems(2).Text &= " - " & DR.Item("NomFunCnr")
                                            End If
                                        End If
                                    Else
                                        ' Without an employee, only "A" and "H" get a fallback
                                        ' text in the third column. Other codes leave that column
                                        ' empty.
                                        If CodLog = "A" Then
                                            .SubItems.Add(Funcoes.LoadString("F3171"))
                                        ElseIf CodLog = "H" Then
                                            .SubItems.Add(Funcoes.LoadString("F5265"))
                                        End If
                                    End If
                                End With
                                If (ItemsLista.Count = 0) OrElse (ItemsLista.Item(ItemsLista.Count - 1).ImageIndex <> LVIPedidos.ImageIndex) Then
                                    ItemsLista.Add(LVIPedidos)
                                End If
                        End Select
                        '
                        ' Ja tem Log dos Estados do Pedido
                        '
                        PedidoPT = True
                    Next
                Catch EX As Exception
                    ' Any exception ends the loop and is shown in the Erro dialog. Items built
                    ' before the failure are still added to the list.
                    Dim ErrMsg As New Erro With {.Produto = Principal.Produto}
                    ErrMsg.CodErro.Text = EX.Message
                    ErrMsg.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using
        '
        ' Log Estado do Pedido
        '
        '----------------------
        If Not PedidoPT Then
            ' Fallback when the log is empty. It reads the four user and date pairs stored on the
            ' request itself, with each user's name from its own join on Funcionario.
            SQLQuery = "SELECT PTs.AprUser__, " & _
                       "Func1.NomFunCnr AS NomeApr, " & _
                       "PTs.DatAprPed, " & _
                       "PTs.OrcUser__, " & _
                       "Func2.NomFunCnr AS NomeOrc, " & _
                       "PTs.DatOrcPed, " & _
                       "PTs.AtnUser__, " & _
                       "Func3.NomFunCnr AS NomeAtn, " & _
                       "PTs.DatAtnPed, " & _
                       "PTs.ConUser__, " & _
                       "Func4.NomFunCnr AS NomeCon, " & _
                       "PTs.DatConPed " & _
                       "FROM ((((PTs LEFT JOIN Funcionario AS Func1 ON Pts.AprUser__ = Func1.CodFunCnr) LEFT JOIN Funcionario AS Func2 ON Pts.OrcUser__ = Func2.CodFunCnr) LEFT JOIN Funcionario AS Func3 ON Pts.AtnUser__ = Func3.CodFunCnr) LEFT JOIN Funcionario AS Func4 ON Pts.ConUser__ = Func4.CodFunCnr) " & _
                       "WHERE PTs.NroPedTrb = '" & Funcoes.FixString(NroPedido) & "'"
            Using DS As DataSet = Funcoes.BDSelect(SQLQuery)
                ' Only the first row is read, since the query filters on a single request number.
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        '
                        ' Aprovado 
                        '
                        If (Not DS.Tables(0).Rows(0).IsNull("AprUser__")) AndAlso _
                             (DS.Tables(0).Rows(0)("AprUser__") <> "") AndAlso _
                             (Not DS.Tables(0).Rows(0).IsNull("DatAprPed")) Then
                            '
                            ' Carrega Sub-Item
                            '
                            LVIPedidos = New ListViewItem
                            ' Estado
                            '
                            LVIPedidos.Text = CType(DS.Tables(0).Rows(0).Item("DatAprPed"), Date).ToString(Propriedades.DateFormat & " HH:mm")
                            ' Image and string key match log code "A" (1, F1669). The later blocks
                            ' likewise match "O" (8, F2215), "T" (6, F1672) and "H" (7, F1673), so
                            ' fallback items look the same as log items.
                            LVIPedidos.ImageIndex = 1
                            With LVIPedidos
                                .SubItems.Add(Funcoes.LoadString("F1669"))
                                ' Código
                                .SubItems.Add(DS.Tables(0).Rows(0).Item("AprUser__"))
                                If (Not DS.Tables(0).Rows(0).IsNull("NomeApr")) AndAlso _
                                     (DS.Tables(0).Rows(0).Item("NomeApr") <> "") Then
                                    .SubItems(2).Text &= " - " & DS.Tables(0).Rows(0).Item("NomeApr")
                                End If
                            End With
                            ' Each block adds its item only when both the user code and the date
                            ' are present. Nothing is collapsed here, and the sorter decides the
                            ' final order.
                            ItemsLista.Add(LVIPedidos)
                        End If
                        '
                        ' Orçamentado 
                        '
                        If (Not DS.Tables(0).Rows(0).IsNull("OrcUser__")) AndAlso _
                             (DS.Tables(0).Rows(0)("OrcUser__") <> "") AndAlso _
                             (Not DS.Tables(0).Rows(0).IsNull("DatOrcPed")) Then
                            '
                            ' Carrega Sub-Item
                            '
                            LVIPedidos = New ListViewItem
                            ' Estado
                            '
                            LVIPedidos.Text = CType(DS.Tables(0).Rows(0).Item("DatOrcPed"), Date).ToString(Propriedades.DateFormat & " HH:mm")
                            LVIPedidos.ImageIndex = 8
                            With LVIPedidos
                                .SubItems.Add(Funcoes.LoadString("F2215"))
                                ' Código
                                .SubItems.Add(DS.Tables(0).Rows(0).Item("OrcUser__"))
                                If (Not DS.Tables(0).Rows(0).IsNull("NomeOrc")) AndAlso _
                                     (DS.Tables(0).Rows(0).Item("NomeOrc") <> "") Then
                                    .SubItems(2).Text &= " - " & DS.Tables(0).Rows(0).Item("NomeOrc")
                                End If
                            End With
                            ItemsLista.Add(LVIPedidos)
                        End If
                        '
                        ' Atendido 
                        '
                        If (Not DS.Tables(0).Rows(0).IsNull("AtnUser__")) AndAlso _
                             (DS.Tables(0).Rows(0)("AtnUser__") <> "") AndAlso _
                             (Not DS.Tables(0).Rows(0).IsNull("DatAtnPed")) Then
                            '
                            ' Carrega Sub-Item
                            '
                            LVIPedidos = New ListViewItem
                            ' Estado
                            '
                            LVIPedidos.Text = CType(DS.Tables(0).Rows(0).Item("DatAtnPed"), Date).ToString(Propriedades.DateFormat & " HH:mm")
                            LVIPedidos.ImageIndex = 6
                            With LVIPedidos
                                .SubItems.Add(Funcoes.LoadString("F1672"))
                                ' Código
                                .SubItems.Add(DS.Tables(0).Rows(0).Item("AtnUser__"))
                                If (Not DS.Tables(0).Rows(0).IsNull("NomeAtn")) AndAlso _
                                     (DS.Tables(0).Rows(0).Item("NomeAtn") <> "") Then
                                    .SubItems(2).Text &= " - " & DS.Tables(0).Rows(0).Item("NomeAtn")
                                End If
                            End With
                            ItemsLista.Add(LVIPedidos)
                        End If
                        '
                        ' Concluido
                        '
                        If (Not DS.Tables(0).Rows(0).IsNull("ConUser__")) AndAlso _
                             (DS.Tables(0).Rows(0)("ConUser__") <> "") AndAlso _
                             (Not DS.Tables(0).Rows(0).IsNull("DatConPed")) Then
                            '
                            ' Carrega Sub-Item
                            '
                            LVIPedidos = New ListViewItem
                            ' Estado
                            '
                            LVIPedidos.Text = CType(DS.Tables(0).Rows(0).Item("DatConPed"), Date).ToString(Propriedades.DateFormat & " HH:mm")
                            LVIPedidos.ImageIndex = 7
                            With LVIPedidos
                                .SubItems.Add(Funcoes.LoadString("F1673"))
                                ' Código
                                .SubItems.Add(DS.Tables(0).Rows(0).Item("ConUser__"))
                                If (Not DS.Tables(0).Rows(0).IsNull("NomeCon")) AndAlso _
                                     (DS.Tables(0).Rows(0).Item("NomeCon") <> "") Then
                                    .SubItems(2).Text &= " - " & DS.Tables(0).Rows(0).Item("NomeCon")
                                End If
                            End With
                            ItemsLista.Add(LVIPedidos)
                        End If
                    Catch EX As Exception

                    End Try
                End If
                ' Clears the DataSet's tables before Using disposes it.
                DS.Clear()
            End Using
        End If
        '
        ' Inserir Items em LVLogPT
        '
        LVLogPT.Items.AddRange(ItemsLista.ToArray)
        ' Reattaching the sorter and calling Sort orders the finished list once. EndUpdate closes
        ' the BeginUpdate called at the start.
        LVLogPT.ListViewItemSorter = CSLogPT
        LVLogPT.Sort()
        LVLogPT.EndUpdate()
        Funcoes.RedimListView(LVLogPT)
        ' ItemsLista is reused for the work orders, so the state items are removed from it first.
        ItemsLista.Clear()
        '
        '----------------------
        'Carregar as Tarefas
        'Log Planeado
        '----------------------
        SQLQuery = "SELECT CalibraPTs.CodOrdClb, " & _
                     "Calibra.DscOrdClb, " & _
                     "Calibra.CodFunCnr, " & _
                     "Funcionario.NomFunCnr, " & _
                     "Calibra.StaOrdClb, " & _
                     "TipTrabalho.FlgPlando, " & _
                     "TipTrabalho.FlgSistem, " & _
                     "Calibra.DatUltClb, " & _
                     "Calibra.PrdOrdClb, " & _
                     "Calibra.NroPrdClb, " & _
                     "Calibra.NroPrdReg, " & _
                     "Objectos.ObjFunDia, " & _
                     "Calibra.DatProClb, " & _
                     "Calibra.DatIniClb, " & _
                     "Calibra.DatFimClb, " & _
                     "Calibra.DatLimExe " & _
                     "FROM ((((CalibraPTs LEFT JOIN Calibra ON CalibraPTs.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " & _
                     "WHERE CalibraPTs.NroPedTrb = '" & Funcoes.FixString(NroPedido) & "'"
        ' Work orders linked to the request through CalibraPTs. Every joined column can be null,
        ' which is why each field below is checked with IsNull.
        Using DS As DataSet = Funcoes.BDSelect(SQLQuery)
            If DS.Tables.Count <> 0 Then
                Try
                    ' Alarm settings are read only when there is at least one row. Otherwise
                    ' RegOTAlarm stays a new, empty OTAlarme.
                    If DS.Tables(0).Rows.Count <> 0 Then
                        '
                        ' Carrega Alarmes de Execução
                        '
                        RegOTAlarm = Propriedades.OTAlarmes
                    End If
                    For Each DR As DataRow In DS.Tables(0).Rows
                        '
                        ' Carrega o Item da Ordem de Trabalho
                        ' 
                        LVIPedidos = New ListViewItem With {.Tag = If(Not DR.IsNull("CodOrdClb"), DR.Item("CodOrdClb"), "")}
                        ' The text becomes "code - description", or only the code when the
                        ' description is null.
                        LVIPedidos.Text = LVIPedidos.Tag & If(Not DR.IsNull("DscOrdClb"), " - " & DR.Item("DscOrdClb"), ""
                                                             )
                        ' Técnico Responsável
                        '
                        If Not DR.IsNull("CodFunCnr") Then
                            ' Technician column: the code, followed by "- " and the name when a
                            ' name exists. A null code gives an empty column so the later columns
                            ' keep their positions.
                            LVIPedidos.SubItems.Add(DR.Item("CodFunCnr") & If(Not DR.IsNull("NomFunCnr"), "- " & DR.Item("NomFunCnr"), ""
                                                                             ))
                        Else
                            LVIPedidos.SubItems.Add("")
                        End If
                        '
                        ' Estado Calendário
                        '
                        StaOT = If(Not DR.IsNull("StaOrdClb"), DR.Item("StaOrdClb").ToString.ToUpper, "")

                        Select Case StaOT
                            Case "PR"
                                LVIPedidos.SubItems.Add(Funcoes.LoadString("F0417"))
                            Case "EM"
                                LVIPedidos.SubItems.Add(Funcoes.LoadString("F0418"))
                            Case "TM"
                                LVIPedidos.SubItems.Add(Funcoes.LoadString("F0419"))
                            Case "HI"
                                LVIPedidos.SubItems.Add(Funcoes.LoadString("F2943"))
                            Case "NR"
                                LVIPedidos.SubItems.Add(Funcoes.LoadString("F2349"))
                            Case Else
                                LVIPedidos.SubItems.Add(Funcoes.LoadString(""))
                        End Select
                        '
                        ' Data Programada
                        '
                        VlData = If(Not DR.IsNull("DatProClb"), CType(DR.Item("DatProClb"), Date), Date.MinValue)
                        ' Date.MinValue stands for a missing date and is shown as an empty cell.
                        ' The same convention is used for the start and end dates.
                        LVIPedidos.SubItems.Add(If(VlData <> Date.MinValue, VlData.ToString(Propriedades.DateFormat), ""))
                        '
                        ' Alarmes
                        '
                        If StaOT = "PR" Then

                            ' The alarm colour is only computed for orders in state "PR". Other
                            ' states get their image from the Select Case further down.
                            Dim RegOTPeriod As New OTPeriodicidade With {
                                                  .DataProgramada = VlData}
                            '
                            ' Carrega Data da Última Execução
                            '
                            RegOTPeriod.DataUltima = If(Not DR.IsNull("DatUltClb"), CType(DR.Item("DatUltClb"), Date), Date.MinValue)
                            '
                            ' Carrega Calendário
                            '
                            With RegOTPeriod
                                ' Sistematica is True only when both FlgPlando and FlgSistem are
                                ' non-null and True.
                                .Sistematica = If((Not DR.IsNull("FlgPlando") AndAlso CBool(DR.Item("FlgPlando"))) AndAlso _
                                                          (Not DR.IsNull("FlgSistem") AndAlso CBool(DR.Item("FlgSistem"))), True, False)
                                ' Null calendar and counter fields become 0 before they are passed
                                ' to Trabalhos.VerificarOTAlarme.
                                .UnidadeCalendario = If(Not DR.IsNull("PrdOrdClb"), CInt(DR.Item("PrdOrdClb")), 0)
                                .PeriodicidadeCalendario = If(Not DR.IsNull("NroPrdClb"), CInt(DR.Item("NroPrdClb")), 0)
                                .PeriodicidadeRegistos = If(Not DR.IsNull("NroPrdReg"), CDbl(DR.Item("NroPrdReg")), 0)
                                .FMD = If(Not DR.IsNull("ObjFunDia"), CDbl(DR.Item("ObjFunDia")), 0)
                            End With
                            '
                            ' Verifica qual é o Alarme
                            '
                            Dim Alarme As Color = Trabalhos.VerificarOTAlarme(RegOTAlarm, RegOTPeriod)

                            ' Colour to ImageListOT index: green 0, yellow 1, orange 3, red 2. Any
                            ' other colour leaves ImageIndex at the ListViewItem default.
                            If Alarme = Color.Green Then
                                LVIPedidos.ImageIndex = 0
                            ElseIf Alarme = Color.Yellow Then
                                LVIPedidos.ImageIndex = 1
                            ElseIf Alarme = Color.Orange Then
                                LVIPedidos.ImageIndex = 3
                            ElseIf Alarme = Color.Red Then
                                LVIPedidos.ImageIndex = 2
                            End If
                        End If
                        '
                        ' Data Prevista
                        '
                        VlData = Date.MinValue

                        ' The start date is shown for every state except "PR" and "NR", including
                        ' unrecognised states.
                        If StaOT <> "PR" And StaOT <> "NR" Then
                            ' DatIniClb is assigned to the Date variable by late binding, with no
                            ' CType as the other dates use.
                            VlData = If(Not DR.IsNull("DatIniClb"), DR.Item("DatIniClb"), Date.MinValue)
                        End If
                        LVIPedidos.SubItems.Add(If(VlData <> Date.MinValue, VlData.ToString(Propriedades.DateFormat), ""))
                        '
                        ' Data Limite
                        '
                        VlData = Date.MinValue

                        ' The end date is shown only for finished states "TM" and "HI".
                        If StaOT = "TM" Or StaOT = "HI" Then
                            VlData = If(Not DR.IsNull("DatFimClb"), CType(DR.Item("DatFimClb"), Date), Date.MinValue)
                        End If
                        LVIPedidos.SubItems.Add(If(VlData <> Date.MinValue, VlData.ToString(Propriedades.DateFormat), ""))
                        '
                        ' Estado em Execução
                        '
                        Select Case StaOT
                            ' "EM" picks between two images by comparing DatLimExe with the
                            ' current time. For example, a limit of yesterday gives image 5, while
                            ' a limit of tomorrow or no limit gives image 4.
                            Case "EM"
                                '
                                ' EM EXECUCAO é vermelho ou amarelo, consoante a data limite de execução
                                '
                                LVIPedidos.ForeColor = SystemColors.WindowText
                                VlData = If(Not DR.IsNull("DatLimExe"), DR.Item("DatLimExe"), Date.MinValue)
                                '
                                ' Se a data de execução é menor que hoje, vem a vermelho, senão a amarelo
                                '
                                If (VlData <> Date.MinValue) And (VlData <= Now) Then
                                    '
                                    ' a vermelho atrasado
                                    '
                                    LVIPedidos.ImageIndex = 5
                                Else
                                    '
                                    ' a amarelo no prazo
                                    '
                                    LVIPedidos.ImageIndex = 4
                                End If
                            Case "TM"
                                ' Terminado
                                LVIPedidos.ForeColor = SystemColors.WindowText
                                ' "TM" uses image 6, "HI" image 7 in gray text, and "NR" image 8.
                                ' "PR" keeps the alarm image set above, and unlisted states keep
                                ' the default.
                                LVIPedidos.ImageIndex = 6
                            Case "HI"
                                ' Histórico
                                LVIPedidos.ForeColor = Color.Gray
                                LVIPedidos.ImageIndex = 7
                            Case "NR"
                                ' Não Realizado
                                LVIPedidos.ForeColor = SystemColors.WindowText
                                LVIPedidos.ImageIndex = 8
                            Case ""
                                ' Estados não definidos
                                LVIPedidos.ForeColor = SystemColors.WindowText
                                ' An empty state gets no image (-1).
                                LVIPedidos.ImageIndex = -1
                        End Select
                        '
                        ' Adiciona Objecto a Sub-Item
                        '
                        ItemsLista.Add(LVIPedidos)
                    Next
                Catch EX As Exception
                    Dim ErrMsg As New Erro With {.Produto = Principal.Produto}
                    ErrMsg.CodErro.Text = EX.Message
                    ErrMsg.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        '
        ' Inserir Items em LVLogOT
        '
        LVLogOT.Items.AddRange(ItemsLista.ToArray)
        ' As with the state list, the sorter is reattached, the list is sorted once, and EndUpdate
        ' closes the earlier BeginUpdate.
        LVLogOT.ListViewItemSorter = CSLogOT
        LVLogOT.Sort()
        LVLogOT.EndUpdate()
        Funcoes.RedimListView(LVLogOT)
    End Sub
    ''' <summary>
    ''' Selecting all text on focus lets a new code replace the current one in a single entry.
    ''' </summary>
    Private Sub CodPedMan_GotFocus(sender As Object, e As EventArgs) Handles CodPedMan.GotFocus
        CodPedMan.SelectAll()
    End Sub
    ''' <summary>
    ''' Setting DialogResult closes the form when it is shown modally, returning OK.
    ''' </summary>
    Private Sub Fechar_Click(sender As Object, e As EventArgs) Handles Fechar.Click
        Me.DialogResult = DialogResult.OK
    End Sub
    Private Sub CodPedMan_KeyDown(sender As Object, e As KeyEventArgs) Handles CodPedMan.KeyDown
        ' F4 in the code box opens the same request picker as the PedMan link.
        If e.KeyCode = Keys.F4 Then
            '
            ' Seleccionar Pedido
            '
            SeleccionarPedido()
        End If
    End Sub
    ''' <summary>
    ''' Decides which request number Tag should hold, then reloads through VerificarPedido. Tag
    ''' keeps a picked number while the text still starts with it; otherwise the typed text becomes
    ''' the number.
    ''' </summary>
    Private Sub CodPedMan_LostFocus(sender As Object, e As EventArgs) Handles CodPedMan.LostFocus

        ' An empty box clears Tag, so VerificarPedido receives an empty request number.
        If CodPedMan.Text = "" Then
            CodPedMan.Tag = ""
        Else
            '
            ' Se Tag está vazio é porque não foi seleccionado pelo Browse F4
            '
            If CodPedMan.Tag <> "" Then
                ' For example, Tag "00042" with text "00042" keeps Tag, while text "123" replaces
                ' it with "123".
                If Not CodPedMan.Text.StartsWith(CodPedMan.Tag) Then
                    CodPedMan.Tag = CodPedMan.Text
                End If
            Else
                '
                ' Na tag coloca inicio da váriavel
                '
                CodPedMan.Tag = CodPedMan.Text
            End If
        End If
        '
        ' Posiciona o directory no Local Actual
        '
        Call VerificarPedido()
    End Sub
    ''' <summary>
    ''' Clears Tag as soon as the text no longer starts with it. The next LostFocus then takes the
    ''' text as typed.
    ''' </summary>
    Private Sub CodPedMan_TextChanged(sender As Object, e As EventArgs) Handles CodPedMan.TextChanged
        If (Not String.IsNullOrEmpty(CodPedMan.Tag)) AndAlso Not CodPedMan.Text.StartsWith(CodPedMan.Tag) Then
            CodPedMan.Tag = ""
        End If
    End Sub
    ''' <summary>
    ''' Reg 0 means the first position is already shown, so it only beeps. Otherwise it selects
    ''' display position 0 and reloads.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        If Reg <> 0 Then
            Dim ListaPedidosManObj As ObjListView = Principal.PedManutenção.LVPedidos
            Dim Primeiro As BrightIdeasSoftware.OLVListItem = ListaPedidosManObj.GetNthItemInDisplayOrder(0)
            ListaPedidosManObj.SelectedObject = Primeiro.RowObject
            ListaPedidosManObj.EnsureModelVisible(Primeiro.RowObject)
            Reg = ListaPedidosManObj.GetDisplayOrderOfItemIndex(ListaPedidosManObj.SelectedItem.Index)
            Call CarregarPedido(CType(ListaPedidosManObj.SelectedObject, PedidosManObjListView).NroPedido.ToString("00000"))
            Me.Registo.Text = Me.Reg + 1 & " / " & TotalReg
        Else
            '
            ' Está no inicio
            '
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' The last position is TotalReg - 1, using the count taken in AbrirLogPedido.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        If Reg <> TotalReg - 1 Then
            Dim ListaPedidosManObj As ObjListView = Principal.PedManutenção.LVPedidos
            Dim Ultimo As BrightIdeasSoftware.OLVListItem = ListaPedidosManObj.GetNthItemInDisplayOrder(TotalReg - 1)
            ListaPedidosManObj.SelectedObject = Ultimo.RowObject
            ListaPedidosManObj.EnsureModelVisible(Ultimo.RowObject)
            Reg = ListaPedidosManObj.GetDisplayOrderOfItemIndex(ListaPedidosManObj.SelectedItem.Index)
            Call CarregarPedido(CType(ListaPedidosManObj.SelectedObject, PedidosManObjListView).NroPedido.ToString("00000"))
            Me.Registo.Text = Me.Reg + 1 & " / " & TotalReg
        Else
            '
            ' Está no Fim
            '
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' The next position is computed from the current selection's display order, not from Reg. For
    ''' example, with row 3 selected it selects display position 4, Reg becomes 4, and the label
    ''' shows "5 / n".
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        If Reg <> TotalReg - 1 Then
            Dim ListaPedidosManObj As ObjListView = Principal.PedManutenção.LVPedidos
            Dim proximo As BrightIdeasSoftware.OLVListItem = ListaPedidosManObj.GetNthItemInDisplayOrder(ListaPedidosManObj.GetDisplayOrderOfItemIndex(ListaPedidosManObj.SelectedItem.Index) + 1)
            ListaPedidosManObj.SelectedObject = proximo.RowObject
            ListaPedidosManObj.EnsureModelVisible(proximo.RowObject)
            Reg = ListaPedidosManObj.GetDisplayOrderOfItemIndex(ListaPedidosManObj.SelectedItem.Index)
            Call CarregarPedido(CType(ListaPedidosManObj.SelectedObject, PedidosManObjListView).NroPedido.ToString("00000"))
            Me.Registo.Text = Me.Reg + 1 & " / " & TotalReg
        Else
            '
            ' Está no Fim
            '
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' Mirrors MoveNext one position back. Reg 0 only beeps.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        If Reg <> 0 Then
            Dim ListaPedidosManObj As ObjListView = Principal.PedManutenção.LVPedidos
            Dim anterior As BrightIdeasSoftware.OLVListItem = ListaPedidosManObj.GetNthItemInDisplayOrder(ListaPedidosManObj.GetDisplayOrderOfItemIndex(ListaPedidosManObj.SelectedItem.Index) - 1)
            ListaPedidosManObj.SelectedObject = anterior.RowObject
            ListaPedidosManObj.EnsureModelVisible(anterior.RowObject)
            Reg = ListaPedidosManObj.GetDisplayOrderOfItemIndex(ListaPedidosManObj.SelectedItem.Index)
            Call CarregarPedido(CType(ListaPedidosManObj.SelectedObject, PedidosManObjListView).NroPedido.ToString("00000"))
            Me.Registo.Text = Me.Reg + 1 & " / " & TotalReg
        Else
            '
            ' Está no inicio
            '
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Resets the search box to its placeholder, empties both lists and labels, then reloads the
    ''' request held in CodPedMan.Tag through VerificarPedido.
    ''' </summary>
    Private Sub PBLimpar_MouseClick(sender As Object, e As MouseEventArgs) Handles PBLimpar.MouseClick
        ProcurarPor.ForeColor = Color.Gray
        ProcurarPor.Text = Funcoes.LoadString("F0363")
        PBLimpar.Visible = False
        LVLogPT.Items.Clear()
        LVLogOT.Items.Clear()
        DataAlterada.Text = ""
        CodAlterada.Text = ""
        '
        ' Posiciona o directory no Local Actual
        '
        Call VerificarPedido()
        LVLogPT.Focus()
        LVLogPT.Select()
    End Sub
    Private Sub PBLimpar_MouseEnter(sender As Object, e As EventArgs) Handles PBLimpar.MouseEnter
        ' Hand cursor while over the clear icon, restored on leave.
        Cursor = Cursors.Hand
    End Sub
    Private Sub PBLimpar_MouseLeave(sender As Object, e As EventArgs) Handles PBLimpar.MouseLeave
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Opens the request picker and then returns focus to the code box.
    ''' </summary>
    Private Sub PedMan_Click(sender As Object, e As EventArgs) Handles PedMan.Click
        Call SeleccionarPedido()
        CodPedMan.Focus()
    End Sub
    ''' <summary>
    ''' Gray means placeholder text, so entering the box clears it and switches to black for real
    ''' input.
    ''' </summary>
    Private Sub ProcurarPor_GotFocus(sender As Object, e As EventArgs) Handles ProcurarPor.GotFocus
        If ProcurarPor.ForeColor = Color.Gray Then
            ProcurarPor.Text = ""
            ProcurarPor.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Enter runs a search only when the box holds real input (black), never the placeholder.
    ''' </summary>
    Private Sub ProcurarPor_KeyDown(sender As Object, e As KeyEventArgs) Handles ProcurarPor.KeyDown
        If e.KeyCode = Keys.Enter Then
            If ProcurarPor.ForeColor = Color.Black Then
                Call ProcurarPedido()
            End If
        End If
    End Sub

    Private Sub ProcurarPor_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ProcurarPor.KeyPress
        ' Each typed character is replaced by the result of Funcoes.ValidarNumeroInteiro before it
        ' reaches the box.
        e.KeyChar = Funcoes.ValidarNumeroInteiro(e.KeyChar)
    End Sub

    ''' <summary>
    ''' An empty box gets the gray placeholder back when it loses focus.
    ''' </summary>
    Private Sub ProcurarPor_LostFocus(sender As Object, e As EventArgs) Handles ProcurarPor.LostFocus
        If ProcurarPor.Text = "" Then
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funcoes.LoadString("F0363")
        End If
    End Sub

    Private Sub ProcurarPor_TextChanged(sender As Object, e As EventArgs) Handles ProcurarPor.TextChanged
        If ProcurarPor.ForeColor = Color.Black Then
            ' The clear icon shows only while real input is non-empty. Placeholder changes, in
            ' gray, leave it as it is.
            PBLimpar.Visible = If(String.IsNullOrEmpty(ProcurarPor.Text), False, True)
        End If
    End Sub
    ''' <summary>
    ''' One handler paints both panels. sender is late-bound, and width and height minus one keep
    ''' the right and bottom edges of the black border inside the control.
    ''' </summary>
    Private Sub TBLPT_Paint(sender As Object, e As PaintEventArgs) Handles TBLPT.Paint, TBLProcurar.Paint
        Dim Area As Rectangle = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.Black, Area)
    End Sub
    Private Sub LogPedidosMan_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Escape closes the form the same way as the close button.
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
    ''' <summary>
    ''' Finds the request in CodPedMan.Tag within PedidosMan.Pedidos and, if found, selects it in
    ''' the main list and updates Reg and the navigation controls. CarregarPedido runs at the end in
    ''' every case.
    ''' </summary>
    Public Sub VerificarPedido()
        Dim ListaPedidosManObj As ObjListView = Principal.PedManutenção.LVPedidos

        If ListaPedidosManObj.Items.Count <> 0 Then
            ' A non-numeric Tag is compared as -1. Only the first match is tested here, and all
            ' matches are selected below.
            Dim FoundObjectInFilteredList As PedidosManObjListView = (From X In PedidosMan.Pedidos Where X.NroPedido = If(IsNumeric(CodPedMan.Tag), CType(CodPedMan.Tag, Integer), -1)).FirstOrDefault
            If (FoundObjectInFilteredList IsNot Nothing) Then
                ' clear the selection in this control, as we're going to programatically set the selection.
                ListaPedidosManObj.SelectedObjects.Clear()
                ' set all items that satisfy the search string to be selected
                ListaPedidosManObj.SelectedObjects = (From X In PedidosMan.Pedidos Where X.NroPedido = If(IsNumeric(CodPedMan.Tag), CType(CodPedMan.Tag, Integer), -1)).ToList
                ' scroll so that the first selected object is visible
                ListaPedidosManObj.EnsureModelVisible((From X In PedidosMan.Pedidos Where X.NroPedido = If(IsNumeric(CodPedMan.Tag), CType(CodPedMan.Tag, Integer), -1)).ToList)
                '
                ' Carregar o regisot anterior e incrementar
                ' 
                Reg = ListaPedidosManObj.GetDisplayOrderOfItemIndex(ListaPedidosManObj.SelectedItems.Item(0).Index)
                Me.Registo.Text = Me.Reg + 1 & " / " & TotalReg
                MoveFirst.Enabled = True
                MoveLast.Enabled = True
                MoveNext.Enabled = True
                MovePrevious.Enabled = True
                Registo.Enabled = True
            Else
                ' A number not found in PedidosMan.Pedidos disables navigation. The request is
                ' still loaded below.
                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False
            End If
        End If
        ' Tag is passed as it stands, without the five-digit padding the navigation handlers
        ' apply.
        CarregarPedido(CType(CodPedMan.Tag, String))
    End Sub
    Public Sub ProcurarPedido()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) Then
            ' The number is padded to five digits to match the other loads. For example, "42"
            ' becomes "00042". Any other text, a decimal, or a number outside the Integer range, is
            ' replaced by -1.
            NroPedido = If(Integer.TryParse(ProcurarPor.Text, Nothing), CInt(ProcurarPor.Text).ToString("00000"), -1)
            ' Loads the log directly for the searched number, bypassing CarregarPedido, so
            ' CodPedMan and RegPedidoMan keep the previous request.
            LerLogPedido()

            ' Navigation is disabled because the searched request is not tied to a position in the
            ' main list.
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Opens Principal.SelPedidos with its four filter codes cleared. On OK, the first selected
    ''' row's text becomes the request number and is loaded through VerificarPedido.
    ''' </summary>
    Public Sub SeleccionarPedido()
        With Principal.SelPedidos
            '
            ' Configura lista de Objectos
            '
            .CodObjecto = ""
            .CodSistema = ""
            .CodCentroCusto = ""
            .CodCliente = ""
            '
            ' Chama o filtro
            '
            If .ShowDialog = DialogResult.OK Then
                ' Only the first selected row is used, even when several are selected.
                CodPedMan.Tag = .LVParam.SelectedItems(0).Text
                VerificarPedido()
            End If
        End With
    End Sub
#End Region

End Class
