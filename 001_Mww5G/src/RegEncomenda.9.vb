' Recomputes and stores, for the order item selected in LV1, the quantity and value received so
' far, and spreads that quantity over the purchase requisitions linked to the item. Receipts come
' from stock entries and regularisations and are written to ReqEncItemConsul. The total is then
' pushed into ReqEncCompra and ItReqCompra, after which each affected purchase request's state is
' recomputed and shown in LV7 through ActualizarEstadoPedidoCompra. Other routines move the global
' per-state order counters when the order's state changes, and close gaps in the item numbers of
' LVArtigosEnc by renumbering the matching database rows.
Imports GalteTra.GlobalPrincipal
Imports GalteTra.MainModule

Imports MwwUI

Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

#Region "Properties"

#End Region

#Region "Campos"

#End Region

#Region "Funções"

    ''' <summary>
    ''' Works on the LV1 selection: the item number comes from the item's Text and the article code
    ''' from its Tag. CodIntFornecedor filters the consolidated row. Nothing happens unless a
    ''' selected item has numeric text.
    ''' </summary>
    Public Sub ActualizarArtigoRec(CodIntEnc As Integer)

        Dim StrSql As String = String.Empty
        Dim EstadoPedido As String = String.Empty

        ' Param carries the four column values written to ReqEncItemConsul. Condição is a single
        ' entry holding the received quantity, which is passed as the value to set in ReqEncCompra
        ' and then in ItReqCompra.
        Dim Param(3) As ObsaRen.Functions.Param, Condição(0) As ObsaRen.Functions.Param
        Dim QtdArtigo As Double = 0
        Dim QtdRecepcao As Double = 0
        Dim QtdReqCompra As Double = 0
        ' Holds the received quantity still left to hand out across the linked purchase
        ' requisitions. It starts at the total and counts down toward zero.
        Dim FlgPendPed As Double = 0
        ' Becomes True as soon as any entry or regularisation row exists, even if all its columns
        ' are null. It decides whether figures or empty values are stored and shown.
        Dim FlgRegRec As Boolean = False
        Dim ValorTotal As Double = 0

        ' Copies Principal.Produto into the three helper modules before any of their calls below.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        Encomendas.Produto = Principal.Produto

        If LV1.SelectedItems.Count <> 0 AndAlso IsNumeric(LV1.SelectedItems(0).Text) Then

            ' Reads the ordered quantity of this item for the supplier. It is used only at the end
            ' to choose the LV1 icon.
            StrSql = "SELECT QtdArtEnc " &
                     "FROM ReqEncItemConsul " &
                     "WHERE UltRqcEnc = " & CodIntEnc & " AND " &
                     "CodForNcd = '" & Funções.FixString(CodIntFornecedor) & "' AND " &
                     "CodTipReg = 'M' AND " &
                     "ItmEncArt = " & CInt(LV1.SelectedItems(0).Text) & " AND " &
                     "CodArtigo = '" & Funções.FixString(CStr(LV1.SelectedItems(0).Tag)) & "'"
            Using DsCns As DataSet = Funções.BDSelect(StrSql)
                If DsCns.Tables.Count <> 0 Then
                    If DsCns.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' A null QtdArtEnc, or no matching row, leaves the ordered quantity at
                            ' 0. Any conversion error is swallowed and also leaves it at 0.
                            QtdArtigo = If(Not DsCns.Tables(0).Rows(0).IsNull("QtdArtEnc"), DsCns.Tables(0).Rows(0).Item("QtdArtEnc"), 0)
                        Catch ex As Exception
                            'Não Faz nada! não há informações
                        End Try
                    End If
                End If
                DsCns.Clear()
            End Using

            '###########################################################################
            'Obter Entradas Associadas a Requisição de Encomenda
            '###########################################################################
            If Propriedades.MotorBD = "JET" Then
                ' The boolean literal differs between Jet (True) and SQL Server (1). The filter is
                ' built first and then appended into the entries query just below.
                StrSql = "AND FlgCnsLid = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                StrSql = "AND FlgCnsLid = 1 "
            End If
            ' Selects only stock entries ('E') tied to this order, item and article that also pass
            ' the FlgCnsLid filter.
            StrSql = "SELECT QtdMovMto, QtdArtDev, ValMovMto, VlrMoeda_ " &
                     "FROM Movimentos " &
                     "WHERE UltRqcEnc = " & CodIntEnc & " AND " &
                     "CodMovMto = 'E' AND " &
                     "ItmEncArt = " & CInt(LV1.SelectedItems(0).Text) & " AND " &
                     "CodArtigo = '" & Funções.FixString(CStr(LV1.SelectedItems(0).Tag)) & "' " & StrSql &
                     "ORDER BY DatMovMto"
            Using DsMov As DataSet = Funções.BDSelect(StrSql)
                If DsMov.Tables.Count <> 0 Then
                    Try
                        For Each Rw As DataRow In DsMov.Tables(0).Rows
                            ' The net received quantity is the quantity entered minus the quantity
                            ' returned. For example, rows (5, 1) and (3, null) give 5 - 1 + 3 = 7.
                            If Not Rw.IsNull("QtdMovMto") Then QtdRecepcao += CDbl(Rw.Item("QtdMovMto"))
                            If Not Rw.IsNull("QtdArtDev") Then QtdRecepcao -= CDbl(Rw.Item("QtdArtDev"))
                            If Not Rw.IsNull("ValMovMto") Then
                                ' A non-zero VlrMoeda_ acts as a conversion factor: a value of 100
                                ' at rate 1.2 adds 120. A null or zero rate adds the value
                                ' unconverted. An exception ends the loop and keeps the totals
                                ' summed up to that row.
                                If Not Rw.IsNull("VlrMoeda_") AndAlso CDbl(Rw.Item("VlrMoeda_")) <> 0.0 Then
                                    ValorTotal += CDbl(Rw.Item("ValMovMto")) * CDbl(Rw.Item("VlrMoeda_"))
                                Else
                                    ValorTotal += CDbl(Rw.Item("ValMovMto"))
                                End If
                            End If

                            FlgRegRec = True
                        Next
                    Catch ex As Exception
                        ' do nothing
                    End Try
                End If
                DsMov.Clear()
            End Using

            '###########################################################################
            'Obter Regulariações/Acertos Associados a Requisição de Encomenda
            '###########################################################################
            StrSql = "SELECT QtdArtigo, ValAptReg, VlrMoeda_ " &
                     "FROM Cadap " &
                     "WHERE UltRqcEnc = " & CodIntEnc & " AND " &
                     "CodTipReg = 'M' AND " &
                     "ItmEncArt = " & CInt(LV1.SelectedItems(0).Text) & " AND " &
                     "CodArtigo = '" & Funções.FixString(CStr(LV1.SelectedItems(0).Tag)) & "' " &
                     "ORDER BY DatAptReg"
            Using DsApt As DataSet = Funções.BDSelect(StrSql)
                If DsApt.Tables.Count <> 0 Then
                    Try
                        For Each Rapt As DataRow In DsApt.Tables(0).Rows
                            ' Regularisations add their quantity with its sign as stored, and
                            ' their value is converted the same way as entries. Both sources feed
                            ' the same two totals.
                            If Not Rapt.IsNull("QtdArtigo") Then QtdRecepcao += CDbl(Rapt.Item("QtdArtigo"))
                            If Not Rapt.IsNull("ValAptReg") Then
                                If Not Rapt.IsNull("VlrMoeda_") AndAlso CDbl(Rapt.Item("VlrMoeda_")) <> 0.0 Then
                                    ValorTotal += CDbl(Rapt.Item("ValAptReg")) * CDbl(Rapt.Item("VlrMoeda_"))
                                Else
                                    ValorTotal += CDbl(Rapt.Item("ValAptReg"))
                                End If
                            End If

                            FlgRegRec = True
                        Next
                    Catch ex As Exception
                        ' do nothing
                    End Try
                End If
                DsApt.Clear()
            End Using

            '###########################################################################
            'Actualizar dados na tabela ReqEncItemConsul
            '###########################################################################
            Param(0).Campo = "QtdArtRec"
            Param(0).Tipo = DbType.Double
            ' When neither source had rows, an empty string is passed instead of 0 for both
            ' totals, so the item is not shown as received with quantity zero.
            Param(0).Valor = If(FlgRegRec, QtdRecepcao, "")

            Param(1).Campo = "TotVlrRec"
            Param(1).Tipo = DbType.Double
            Param(1).Valor = If(FlgRegRec, ValorTotal, "")

            Param(2).Campo = "CodUpdFun"
            Param(2).Tipo = DbType.String
            Param(2).Valor = Principal.Utilizador.CodFuncionario

            Param(3).Campo = "DatUpdFun"
            Param(3).Tipo = DbType.DateTime
            Param(3).Valor = Now

            ' This condition targets the same consolidated row that the ordered-quantity query
            ' read.
            StrSql = "UltRqcEnc = " & CodIntEnc & " AND " &
                     "CodForNcd = '" & Funções.FixString(CodIntFornecedor) & "' AND " &
                     "CodTipReg = 'M' AND " &
                     "ItmEncArt = " & CInt(LV1.SelectedItems(0).Text) & " AND " &
                     "CodArtigo = '" & Funções.FixString(CStr(LV1.SelectedItems(0).Tag)) & "'"
            ' The requisition distribution and the LV1 refresh below run only when BDActualizar
            ' reports success for this update.
            If Funções.BDActualizar("ReqEncItemConsul", Param, StrSql) Then

                '###########################################################################
                '### REGISTA ENTRADAS COM PEDIDO AOS RESPECTIVOS ARTIGOS NO REQENCCOMPRA
                '###########################################################################
                If FlgRegRec Then

                    ' Each linked requisition, in ascending UltReqCmp order, takes the smaller of
                    ' its own ordered quantity and what is left. For example, 10 received over
                    ' requisitions ordering 6 and 8 gives 6 and then 4, and any later requisition
                    ' gets 0.
                    FlgPendPed = QtdRecepcao

                    '###########################################################################
                    'Obter número de requisições de compra associado ao artigo
                    '###########################################################################
                    If Propriedades.MotorBD = "JET" Then
                        StrSql = "AND (ItReqCompra.FlgArtFim IS NULL OR " &
                                      "ItReqCompra.FlgArtFim = False) "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        StrSql = "AND (ItReqCompra.FlgArtFim IS NULL OR " &
                                      "ItReqCompra.FlgArtFim = 0) "
                    End If
                    ' The LEFT JOIN keeps ReqEncCompra rows that have no matching ItReqCompra
                    ' line, because their FlgArtFim is null. Purchase items already flagged as
                    ' finished are excluded. The ORDER BY sets which requisitions are filled
                    ' first.
                    StrSql = "SELECT ReqEncCompra.UltReqCmp, ReqEncCompra.ItmCmpArt, ReqEncCompra.QtdArtEnc " &
                             "FROM (ReqEncCompra " &
                             "LEFT JOIN ItReqCompra " &
                             "ON ReqEncCompra.UltReqCmp = ItReqCompra.UltReqCmp AND " &
                                "ReqEncCompra.ItmCmpArt = ItReqCompra.ItmEncArt) " &
                             "WHERE ReqEncCompra.UltRqcEnc = " & CodIntEnc & " AND " &
                                   "ReqEncCompra.ItmEncArt = " & CInt(LV1.SelectedItems(0).Text) & " " & StrSql &
                             "ORDER BY ReqEncCompra.UltReqCmp"
                    Using DsReqCom As DataSet = Funções.BDSelect(StrSql)
                        If DsReqCom.Tables.Count <> 0 Then
                            Try
                                For Each Rw As DataRow In DsReqCom.Tables(0).Rows
                                    If Not Rw.IsNull("UltReqCmp") And Not Rw.IsNull("QtdArtEnc") Then
                                        ' A negative net quantity, where returns exceed entries,
                                        ' makes this test false for every row, so no requisition
                                        ' is updated.
                                        If FlgPendPed >= 0.0 Then

                                            ' If the requisition's quantity fits in what is left,
                                            ' it gets its full amount. Otherwise it gets the
                                            ' remainder and the pool drops to zero.
                                            If (FlgPendPed - CDbl(Rw.Item("QtdArtEnc"))) >= 0.0 Then
                                                QtdReqCompra = CDbl(Rw.Item("QtdArtEnc"))
                                                FlgPendPed -= CDbl(Rw.Item("QtdArtEnc"))
                                            Else
                                                QtdReqCompra = FlgPendPed
                                                FlgPendPed = 0.0
                                            End If

                                            '###########################################################################
                                            '### Actualizar na tabela dos Itens de Requisição de Encomenda a que Requisição de Compra
                                            '### está associado com o valor da quantidade de artigo recepcionado
                                            '###########################################################################
                                            Condição(0).Campo = "QtdArtRec"
                                            Condição(0).Tipo = DbType.Double
                                            Condição(0).Valor = QtdReqCompra

                                            StrSql = "UltRqcEnc = " & CodIntEnc & " AND " &
                                                     "ItmEncArt = " & CInt(LV1.SelectedItems(0).Text) & " AND " &
                                                     "UltReqCmp = " & CInt(Rw.Item("UltReqCmp"))
                                            ' The ItReqCompra update depends on this one
                                            ' succeeding. A failure skips the purchase-request
                                            ' refresh for this row only, and the loop continues.
                                            If Funções.BDActualizar("ReqEncCompra", Condição, StrSql) Then
                                                '###########################################################################
                                                '### Actualizar estado do Pedido de Compra:
                                                '### Actualizar na tabela dos Itens de Requisição de Compra a recepção do artigo proveniente de
                                                '### da recepção da Compra
                                                '###########################################################################
                                                If Not Rw.IsNull("ItmCmpArt") Then
                                                    If CInt(Rw.Item("UltReqCmp")) <> -1 Then

                                                        StrSql = "UltReqCmp = " & CInt(Rw.Item("UltReqCmp")) & " AND " &
                                                                 "ItmEncArt = " & CInt(Rw.Item("ItmCmpArt"))
                                                        ' The same received quantity is written to the
                                                        ' purchase request line identified by UltReqCmp and
                                                        ' ItmCmpArt.
                                                        If Funções.BDActualizar("ItReqCompra", Condição, StrSql) Then
                                                            ' The purchase request's state is recomputed from
                                                            ' the stored receipts, and the single-letter code it
                                                            ' returns is applied to the matching LV7 row.
                                                            EstadoPedido = Encomendas.ActualizarRecepcaoPedidoCompra(CInt(Rw.Item("UltReqCmp")))
                                                            ActualizarEstadoPedidoCompra(CInt(Rw.Item("UltReqCmp")), EstadoPedido)
                                                        End If

                                                    End If
                                                End If
                                            End If

                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                                ' do nothing
                            End Try
                        End If
                        DsReqCom.Clear()
                    End Using
                Else

                    '###########################################################################
                    'Obter número de requisições de compra associado ao artigo
                    '###########################################################################
                    If Propriedades.MotorBD = "JET" Then
                        StrSql = "AND (ItReqCompra.FlgArtFim IS NULL OR " &
                                      "ItReqCompra.FlgArtFim = False) "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        StrSql = "AND (ItReqCompra.FlgArtFim IS NULL OR " &
                                      "ItReqCompra.FlgArtFim = 0) "
                    End If
                    StrSql = "SELECT ReqEncCompra.UltReqCmp, ReqEncCompra.ItmCmpArt, ReqEncCompra.QtdArtEnc " &
                             "FROM (ReqEncCompra " &
                             "LEFT JOIN ItReqCompra " &
                             "ON ReqEncCompra.UltReqCmp = ItReqCompra.UltReqCmp AND " &
                                "ReqEncCompra.ItmCmpArt = ItReqCompra.ItmEncArt) " &
                             "WHERE ReqEncCompra.UltRqcEnc = " & CodIntEnc & " AND " &
                                   "ReqEncCompra.ItmEncArt = " & CInt(LV1.SelectedItems(0).Text) & " " & StrSql &
                             "ORDER BY ReqEncCompra.UltReqCmp"
                    ' When nothing was received, every linked, unfinished requisition has
                    ' QtdArtRec set to an empty value with the same update chain. This loop has no
                    ' Try, so an exception leaves the method.
                    Using DsReqCom As DataSet = Funções.BDSelect(StrSql)
                        If DsReqCom.Tables.Count <> 0 Then
                            For Each Rw As DataRow In DsReqCom.Tables(0).Rows
                                If Not Rw.IsNull("UltReqCmp") Then

                                    '###########################################################################
                                    '### Actualizar na tabela dos Itens de Requisição de Encomenda a que Requisição de Compra
                                    '### está associado com o valor da quantidade de artigo recepcionado
                                    '###########################################################################
                                    Condição(0).Campo = "QtdArtRec"
                                    Condição(0).Tipo = DbType.Double
                                    Condição(0).Valor = ""

                                    StrSql = "UltRqcEnc = " & CodIntEnc & " AND " &
                                             "ItmEncArt = " & CInt(LV1.SelectedItems(0).Text) & " AND " &
                                             "UltReqCmp = " & CInt(Rw.Item("UltReqCmp"))
                                    If Funções.BDActualizar("ReqEncCompra", Condição, StrSql) Then
                                        '###########################################################################
                                        '### Actualizar estado do Pedido de Compra:
                                        '### Actualizar na tabela dos Itens de Requisição de Compra a recepção do artigo proveniente de
                                        '### da recepção da Compra
                                        '###########################################################################
                                        If Not Rw.IsNull("ItmCmpArt") Then
                                            If CInt(Rw.Item("UltReqCmp")) <> -1 Then

                                                StrSql = "UltReqCmp = " & CInt(Rw.Item("UltReqCmp")) & " AND " &
                                                         "ItmEncArt = " & CInt(Rw.Item("ItmCmpArt"))
                                                If Funções.BDActualizar("ItReqCompra", Condição, StrSql) Then
                                                    EstadoPedido = Encomendas.ActualizarRecepcaoPedidoCompra(CInt(Rw.Item("UltReqCmp")))
                                                    ActualizarEstadoPedidoCompra(CInt(Rw.Item("UltReqCmp")), EstadoPedido)
                                                End If

                                            End If
                                        End If
                                    End If

                                End If
                            Next
                        End If
                        DsReqCom.Clear()
                    End Using

                End If

                With LV1.SelectedItems(0)
                    ' Column 4 shows the received quantity and column 8 the converted value. Both
                    ' are blank when nothing was received.
                    .SubItems(4).Text = If(FlgRegRec, Funções.FormatarNumero(QtdRecepcao), "")
                    .SubItems(8).Text = If(FlgRegRec, ValorTotal.ToDecimal, "")

                    ' The icon reflects progress against the ordered quantity. For example, with
                    ' 10 ordered, 0 received gives 0, 4 gives 1, and 10 or 12 gives 2. With 0
                    ' ordered and rows present, none of the branches match and the icon stays as
                    ' it was.
                    If FlgRegRec Then
                        If QtdArtigo <> 0.0 And QtdRecepcao = 0.0 Then
                            .ImageIndex = 0
                        ElseIf QtdArtigo <> 0.0 And QtdArtigo > QtdRecepcao Then
                            .ImageIndex = 1
                        ElseIf QtdArtigo <> 0.0 And QtdArtigo <= QtdRecepcao Then
                            .ImageIndex = 2
                        End If
                    Else
                        .ImageIndex = 0
                    End If
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Updates the status column, colour and icon of the LV7 row whose numeric text equals
    ''' CodIntPedido. An unknown code or a missing row leaves LV7 unchanged.
    ''' </summary>
    Public Sub ActualizarEstadoPedidoCompra(CodIntPedido As Integer, EstadoPedido As String)
        ' CInt is applied to every item's Text while searching, so a non-numeric item before the
        ' match raises an exception.
        Dim LstVwIt As ListViewItem = LV7.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) CInt(X.Text) = CodIntPedido)

        If LstVwIt IsNot Nothing Then
            ' The comparison is case-insensitive. States N, T and H are greyed out, and the
            ' remaining codes use the normal window text colour.
            Select Case EstadoPedido.ToUpper()
                Case "P"
                    LstVwIt.SubItems(4).Text = Funções.LoadString("F1668")
                    LstVwIt.ForeColor = SystemColors.WindowText
                    LstVwIt.ImageIndex = 0
                Case "A"
                    LstVwIt.SubItems(4).Text = Funções.LoadString("F1669")
                    LstVwIt.ForeColor = SystemColors.WindowText
                    LstVwIt.ImageIndex = 2
                Case "N"
                    LstVwIt.SubItems(4).Text = Funções.LoadString("F1670")
                    LstVwIt.ForeColor = Color.Gray
                    LstVwIt.ImageIndex = 6
                Case "E"
                    LstVwIt.SubItems(4).Text = Funções.LoadString("F1671")
                    LstVwIt.ForeColor = SystemColors.WindowText
                    LstVwIt.ImageIndex = 7
                Case "T"
                    LstVwIt.SubItems(4).Text = Funções.LoadString("F1672")
                    LstVwIt.ForeColor = Color.Gray
                    LstVwIt.ImageIndex = 8
                Case "H"
                    LstVwIt.SubItems(4).Text = Funções.LoadString("F1673")
                    LstVwIt.ForeColor = Color.Gray
                    LstVwIt.ImageIndex = 9
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Keeps the global per-state order counters in line with this order's state change. The count
    ''' for the state the order left (EstadoOrigem) goes down by one, and the count for its current
    ''' state (EstadoEncomenda.Tag) goes up by one.
    ''' </summary>
    Public Sub ActualizarEstadosEncomenda()

        '###########################################################################
        'Após Registo da Recepção de Encomenda
        '###########################################################################
        If EstadoOrigem <> EstadoEncomenda.Tag Then
            ' A state outside DRF, ENC, EMI, PAR and REC leaves every counter untouched on that
            ' side. Only the other side then moves.
            If EstadoOrigem = "DRF" Then
                Principal.NroEncomendas.EmPreparacao -= 1
            ElseIf EstadoOrigem = "ENC" Then
                Principal.NroEncomendas.Preparadas -= 1
            ElseIf EstadoOrigem = "EMI" Then
                Principal.NroEncomendas.Emitidas -= 1
            ElseIf EstadoOrigem = "PAR" Then
                Principal.NroEncomendas.RecParcial -= 1
            ElseIf EstadoOrigem = "REC" Then
                Principal.NroEncomendas.RecTotal -= 1
            End If

            ' For example, going from EMI to PAR gives Emitidas -1 and RecParcial +1. With no
            ' state change, the outer test skips both adjustments.
            If EstadoEncomenda.Tag = "DRF" Then
                Principal.NroEncomendas.EmPreparacao += 1
            ElseIf EstadoEncomenda.Tag = "ENC" Then
                Principal.NroEncomendas.Preparadas += 1
            ElseIf EstadoEncomenda.Tag = "EMI" Then
                Principal.NroEncomendas.Emitidas += 1
            ElseIf EstadoEncomenda.Tag = "PAR" Then
                Principal.NroEncomendas.RecParcial += 1
            ElseIf EstadoEncomenda.Tag = "REC" Then
                Principal.NroEncomendas.RecTotal += 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closes gaps in item numbers after rows were removed from LVArtigosEnc. Items are walked in
    ''' ascending numeric order, and each one whose number is above its position i is renumbered to
    ''' i in the database and in the list.
    ''' </summary>
    Public Sub ActualizarItemsArtigo()

        Dim i As Integer = 1

        Dim Param(0) As ObsaRen.Functions.Param
        Dim Cnd(2) As ObsaRen.Functions.Param

        ' Items with non-numeric text are skipped and do not advance i. Renumbering in ascending
        ' order keeps the new number below any number still in use. For example, 01, 03, 04 become
        ' 01, 02, 03.
        For Each LvIt As ListViewItem In From Lvt As ListViewItem In LVArtigosEnc.Items Where IsNumeric(Lvt.Text) Order By CInt(Lvt.Text)
            ' An item already at its position needs no update. i still advances, so the next
            ' position is checked.
            If CInt(LvIt.Text) > i Then

                '###########################################################################
                '### ITENS DAS REQUISIÇÕES DE ENCOMENDAS
                '###########################################################################
                Param(0).Campo = "ItmEncArt"
                Param(0).Tipo = DbType.Double
                Param(0).Valor = i
                Cnd(0).Campo = "ItmEncArt"
                Cnd(0).Tipo = DbType.Double
                Cnd(0).Valor = i
                Cnd(1).Campo = "CodUpdFun"
                Cnd(1).Tipo = DbType.String
                Cnd(1).Valor = Principal.Utilizador.CodFuncionario
                Cnd(2).Campo = "DatUpdFun"
                Cnd(2).Tipo = DbType.DateTime
                Cnd(2).Valor = Now

                ' ReqEncItem is the primary update. The consolidated and purchase-requisition
                ' tables, and the list text, change only if this update succeeds, and their own
                ' results are not checked.
                If Funções.BDActualizar("ReqEncItem", Param, "UltRqcEnc = " & CodIntEncomenda & " AND " &
                                                              "CodTipReg = 'M' AND " &
                                                              "ItmEncArt = " & CInt(LvIt.Text) & " AND " &
                                                              "CodArtigo = '" & Funções.FixString(CStr(LvIt.Tag)) & "'") Then
                    ' Cnd writes the new item number together with the user and time of change on
                    ' the consolidated row.
                    Funções.BDActualizar("ReqEncItemConsul", Cnd, "UltRqcEnc = " & CodIntEncomenda & " AND " &
                                                                  "CodTipReg = 'M' AND " &
                                                                  "ItmEncArt = " & CInt(LvIt.Text) & " AND " &
                                                                  "CodArtigo = '" & Funções.FixString(CStr(LvIt.Tag)) & "'")

                    ' ReqEncCompra rows are matched by order and old item number only, with no
                    ' article or record-type condition.
                    Funções.BDActualizar("ReqEncCompra", Param, "UltRqcEnc = " & CodIntEncomenda & " AND " &
                                                                "ItmEncArt = " & CInt(LvIt.Text))

                    ' The list shows two digits, so 2 becomes "02".
                    LvIt.Text = i.ToString("00")
                End If

            End If

            i += 1

        Next

    End Sub

#End Region

End Class
