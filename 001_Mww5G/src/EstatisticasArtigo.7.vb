' Switches the article statistics form between two layouts chosen by Modulo: the summary group
' boxes, or a detail ListView whose columns are rebuilt for each mode. Rows are loaded only when
' CodArtigo.Tag holds an article code. CarregarPedidos builds an engine-specific article and
' warehouse filter and embeds it in a TOP 15 query over the request tables. It turns each row into
' a ListViewItem with "code - description" texts and a status image, then sorts with
' CSEstatisticas and shows the item count in SLEstatisticas. Both methods share LVEstatisticas,
' CSEstatisticas, SLEstatisticas and CodArtigo.Tag.
#Region "Opções"

Option Explicit On

#End Region

Partial Public Class EstatisticasArtigo
    Inherits System.Windows.Forms.Form

#Region "Methods"

#Region "Métodos Publicos"

    ''' <summary>
    '''  Carrega a ListView
    ''' </summary>
    Public Sub CarregarListView()
        ' Modulo is compared with exact, case-sensitive strings and there is no Else branch, so
        ' any other value leaves the controls exactly as they were.
        If Modulo = "Estatisticas" Then
            Abrir.Visible = False
            Sep1.Visible = False
            LVEstatisticas.Visible = False
            GBConsumos.Visible = True
            GBValor.Visible = True
            GBGestao.Visible = True
            GBSaldos.Visible = True
            ' In the summary mode the list is hidden, and it is also emptied and the status text
            ' blanked, so rows from a previous mode do not reappear when another mode is chosen
            ' later.
            LVEstatisticas.Clear()
            SLEstatisticas.Text = ""
        ElseIf Modulo = "Encomendas" Then
            Abrir.Visible = True
            Sep1.Visible = True
            GBConsumos.Visible = False
            GBValor.Visible = False
            GBGestao.Visible = False
            GBSaldos.Visible = False
            ' ListView.Clear removes the columns as well as the items, so every list branch adds
            ' its column set again after this call; without it, columns would pile up each time
            ' the mode changes.
            LVEstatisticas.Clear()
            ' Only this mode shows Abrir and Sep1 and attaches CMListagem; the other list modes
            ' set ContextMenuStrip to Nothing so the menu does not carry over from this mode.
            LVEstatisticas.ContextMenuStrip = CMListagem
            LVEstatisticas.View = View.Details
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0104"), 120, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F2688"), 110, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0013"), 340, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0192"), 120, HorizontalAlignment.Right)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0128"), 120, HorizontalAlignment.Right)
            ' These sorter settings are not applied here; the load method later assigns
            ' CSEstatisticas as ListViewItemSorter, and column 0 holds the date text, so the
            ' default order is newest first.
            CSEstatisticas.Data = True
            CSEstatisticas.Numeric = False
            CSEstatisticas.Order = System.Windows.Forms.SortOrder.Descending
            CSEstatisticas.SortColumn = 0
            LVEstatisticas.Visible = True
            ' The list is resized here with headers only; CarregarPedidos resizes it again once
            ' rows exist.
            Funcoes.RedimListView(LVEstatisticas)
            ' When no article is selected (Tag is empty), the columns are still built but no rows
            ' are loaded.
            If CodArtigo.Tag <> "" Then
                CarregarEncomendas()
            End If
        ElseIf Modulo = "Entradas" Then
            Abrir.Visible = False
            Sep1.Visible = False
            GBConsumos.Visible = False
            GBValor.Visible = False
            GBGestao.Visible = False
            GBSaldos.Visible = False
            LVEstatisticas.Clear()
            LVEstatisticas.ContextMenuStrip = Nothing
            LVEstatisticas.View = View.Details
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0104"), 120, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0136"), 110, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0013"), 340, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0192"), 120, HorizontalAlignment.Right)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0128"), 120, HorizontalAlignment.Right)
            CSEstatisticas.Data = True
            CSEstatisticas.Numeric = False
            CSEstatisticas.Order = System.Windows.Forms.SortOrder.Descending
            CSEstatisticas.SortColumn = 0
            LVEstatisticas.Visible = True
            Funcoes.RedimListView(LVEstatisticas)
            If CodArtigo.Tag <> "" Then
                CarregarEntradas()
            End If
        ElseIf Modulo = "Inventarios" Then
            Abrir.Visible = False
            Sep1.Visible = False
            GBConsumos.Visible = False
            GBValor.Visible = False
            GBGestao.Visible = False
            GBSaldos.Visible = False
            LVEstatisticas.Clear()
            LVEstatisticas.ContextMenuStrip = Nothing
            LVEstatisticas.View = View.Details
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0104"), 120, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0181"), 110, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0137"), 340, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0192"), 120, HorizontalAlignment.Right)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0128"), 120, HorizontalAlignment.Right)
            CSEstatisticas.Data = True
            CSEstatisticas.Numeric = False
            CSEstatisticas.Order = System.Windows.Forms.SortOrder.Descending
            CSEstatisticas.SortColumn = 0
            LVEstatisticas.Visible = True
            Funcoes.RedimListView(LVEstatisticas)
            If CodArtigo.Tag <> "" Then
                CarregarInventarios()
            End If
        ElseIf Modulo = "Pedidos" Then
            Abrir.Visible = False
            Sep1.Visible = False
            GBConsumos.Visible = False
            GBValor.Visible = False
            GBGestao.Visible = False
            GBSaldos.Visible = False
            LVEstatisticas.Clear()
            LVEstatisticas.ContextMenuStrip = Nothing
            LVEstatisticas.View = View.Details
            ' This mode has seven columns, matching the seven values CarregarPedidos adds to each
            ' item: date, request number, classification order, object, cost centre or client,
            ' requested quantity and supplied quantity.
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0104"), 120, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F3945"), 100, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0050"), 140, HorizontalAlignment.Left)
            ' The caption of the object column depends on Principal.Produto: "AWW" and "AWWE" use
            ' F0617, and every other product uses F0051.
            LVEstatisticas.Columns.Add(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 140, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0105"), 140, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F3607"), 85, HorizontalAlignment.Right)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F2726"), 85, HorizontalAlignment.Right)
            CSEstatisticas.Data = True
            CSEstatisticas.Numeric = False
            CSEstatisticas.Order = System.Windows.Forms.SortOrder.Descending
            CSEstatisticas.SortColumn = 0
            LVEstatisticas.Visible = True
            Funcoes.RedimListView(LVEstatisticas)
            If CodArtigo.Tag <> "" Then
                CarregarPedidos()
            End If
        ElseIf Modulo = "Saidas" Then
            Abrir.Visible = False
            Sep1.Visible = False
            GBConsumos.Visible = False
            GBValor.Visible = False
            GBGestao.Visible = False
            GBSaldos.Visible = False
            LVEstatisticas.Clear()
            LVEstatisticas.ContextMenuStrip = Nothing
            LVEstatisticas.View = View.Details
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0104"), 120, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0069"), 100, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0050"), 140, HorizontalAlignment.Left)
            ' The same product-dependent caption is used as in the Pedidos mode.
            LVEstatisticas.Columns.Add(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 140, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0105"), 140, HorizontalAlignment.Left)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0192"), 80, HorizontalAlignment.Right)
            LVEstatisticas.Columns.Add(Funcoes.LoadString("F0128"), 90, HorizontalAlignment.Right)
            CSEstatisticas.Data = True
            CSEstatisticas.Numeric = False
            CSEstatisticas.Order = System.Windows.Forms.SortOrder.Descending
            CSEstatisticas.SortColumn = 0
            LVEstatisticas.Visible = True
            Funcoes.RedimListView(LVEstatisticas)
            If CodArtigo.Tag <> "" Then
                CarregarSaidas()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Carrega ListView com os pedidos
    ''' </summary>
    Public Sub CarregarPedidos()
        Dim Filtro As String = String.Empty
        Dim NewLvi As New List(Of ListViewItem)
        Dim PedidosMat As New ObsaRen.Functions.PedidosMat
        Dim Nome As String = String.Empty

        LVEstatisticas.Items.Clear()
        ' The sorter is detached before items are added so that AddRange does not sort on every
        ' insertion; it is attached again after loading.
        LVEstatisticas.ListViewItemSorter = Nothing
        SLEstatisticas.Text = ""

        'Obter os parâmetros
        PedidosMat = Propriedades.PedidosMatParam

        ' The JET and SQL filters differ only in how the FlgNewArt flag is written (False versus
        ' 0). For any other MotorBD value, Filtro stays empty and the query carries no article or
        ' warehouse condition.
        If Propriedades.MotorBD = "JET" Then
            ' With PedArmazem set, requests with a NULL or empty warehouse are listed alongside
            ' those of the current warehouse; otherwise only exact matches on Propriedades.Armazem
            ' are kept.
            If PedidosMat.PedArmazem Then
                ' The article code and warehouse are concatenated into SQL literals after passing
                ' through Funcoes.FixString; the filter begins with AND because it is appended to
                ' an existing WHERE clause.
                Filtro = "AND It_Req_Saida.FlgNewArt = False AND It_Req_Saida.CodArtigo = '" & Funcoes.FixString(CStr(CodArtigo.Tag)) & "' " &
                         "AND (Req_Saida.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' OR Req_Saida.CodArmaze IS NULL OR Req_Saida.CodArmaze = '') "
            Else
                Filtro = "AND It_Req_Saida.FlgNewArt = False AND It_Req_Saida.CodArtigo = '" & Funcoes.FixString(CStr(CodArtigo.Tag)) & "' " &
                         "AND Req_Saida.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' "
            End If
        ElseIf Propriedades.MotorBD = "SQL" Then
            If PedidosMat.PedArmazem Then
                Filtro = "AND It_Req_Saida.FlgNewArt = 0 AND It_Req_Saida.CodArtigo = '" & Funcoes.FixString(CStr(CodArtigo.Tag)) & "' " &
                         "AND (Req_Saida.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' OR Req_Saida.CodArmaze IS NULL OR Req_Saida.CodArmaze = '') "
            Else
                Filtro = "AND It_Req_Saida.FlgNewArt = 0 AND It_Req_Saida.CodArtigo = '" & Funcoes.FixString(CStr(CodArtigo.Tag)) & "' " &
                         "AND Req_Saida.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' "
            End If
        End If

        ' Filtro is reused to hold the full query, with the earlier filter inserted after WHERE.
        ' TOP 15 combined with ORDER BY DatNcsPed DESC returns the 15 most recent requests. The
        ' nested parentheses around the LEFT JOINs follow the syntax JET requires for multiple
        ' joins. ItReqCompra is joined on both UltReqInt and CodArtigo to supply QtdArtEnc. Rows
        ' are kept when they have no client code, or when their client's Forneced record has
        ' CodTipEnt 'C'.
        Filtro = "SELECT TOP 15 Req_Saida.DatNcsPed, Req_Saida.NroReqInt, Req_Saida.CodOrdClb, Calibra.DscOrdClb, " &
                 "Req_Saida.CodObjeto, Objectos.DscObjeto, Req_Saida.FlgTipEnt, Req_Saida.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", " &
                 "Req_Saida.CodCliNte, Forneced.NomFtsFcd, It_Req_Saida.QtdMovArt, ItReqCompra.QtdArtEnc, " &
                 "It_Req_Saida.QtdFornec, It_Req_Saida.FlgArtFim " &
                 "FROM ((((((It_Req_Saida LEFT JOIN Req_Saida ON It_Req_Saida.UltReqInt = Req_Saida.UltReqInt) LEFT JOIN ItReqCompra ON " &
                 "It_Req_Saida.UltReqInt = ItReqCompra.UltReqInt AND It_Req_Saida.CodArtigo = ItReqCompra.CodArtigo) LEFT JOIN " &
                 "Calibra ON Req_Saida.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Req_Saida.CodObjeto = Objectos.CodOBjeto) LEFT JOIN " &
                 "Cencusto ON Req_Saida.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Req_Saida.CodCliNte = Forneced.CodForncd) " &
                 "WHERE (Req_Saida.CodCliNte IS NULL OR Req_Saida.CodCliNte = '' OR (Req_Saida.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " & Filtro &
                 "ORDER BY Req_Saida.DatNcsPed DESC"

        ' DS is disposed when the Using block ends; only the table count is checked, so a result
        ' with zero rows simply produces an empty list.
        Using DS = Funcoes.BDSelect(Filtro)
            'Verificar se existem pedidos
            If DS.Tables.Count <> 0 Then
                ' Any conversion error shows the ObsaRen.Erro dialog with the exception message.
                ' Because AddRange is inside the Try, items built before the error are not added.
                Try
                    For Each DRow As DataRow In DS.Tables(0).Rows
                        Dim LvItem As New ListViewItem

                        ' A null date gives an empty first column; otherwise the date is formatted
                        ' with Propriedades.DateFormat followed by " HH:mm".
                        LvItem.Text = If(DRow.IsNull("DatNcsPed"), "", CDate(DRow("DatNcsPed")).ToString(Propriedades.DateFormat & " HH:mm"))
                        LvItem.SubItems.Add(If((Not DRow.IsNull("NroReqInt") AndAlso DRow("NroReqInt") <> ""), DRow("NroReqInt"), ""))

                        'Verificar se tem Nº de Ordem de Classificação
                        Nome = ""
                        ' The description is appended only when a code exists; for example, code
                        ' "A12" with description "Motor" produces "A12 - Motor", and a null or
                        ' empty code leaves the column empty.
                        If Not DRow.IsNull("CodOrdClb") AndAlso DRow("CodOrdClb") <> "" Then
                            Nome = CStr(DRow("CodOrdClb"))
                            If Not DRow.IsNull("DscOrdClb") AndAlso DRow("DscOrdClb") <> "" Then Nome &= " - " & DRow("DScOrdClb")
                        End If

                        LvItem.SubItems.Add(Nome)

                        'Verificar o Nº do Objecto
                        Nome = ""
                        If Not DRow.IsNull("CodObjeto") AndAlso DRow("CodObjeto") <> "" Then
                            Nome = CStr(DRow("CodObjeto"))
                            If Not DRow.IsNull("DscObjeto") AndAlso DRow("DscObjeto") <> "" Then Nome &= " - " & DRow("DscObjeto")
                        End If

                        LvItem.SubItems.Add(Nome)

                        'Verificar o centro de custo ou o fornecedor
                        Nome = ""
                        ' FlgTipEnt is compared in upper case. "I" shows the cost centre code
                        ' followed by the text from DscParam.DscCentroCusto, "E" shows the client
                        ' code and name, and any other value or null leaves the column empty.
                        If Not DRow.IsNull("FlgTipEnt") AndAlso DRow("FlgTipEnt").ToString.ToUpper = "I" Then
                            If Not DRow.IsNull("CodCenCst") AndAlso DRow("CodCenCst") <> "" Then Nome = DRow("CodCenCst") & DscParam.DscCentroCusto(DRow, Idioma, True)
                        ElseIf Not DRow.IsNull("FlgTipEnt") AndAlso DRow("FlgTipEnt").ToString.ToUpper = "E" Then
                            If Not DRow.IsNull("CodCliNte") AndAlso DRow("CodCliNte") <> "" Then
                                Nome = CStr(DRow("CodCliNte"))
                                If Not DRow.IsNull("NomFtsFcd") AndAlso DRow("NomFtsFcd") <> "" Then Nome &= " - " & DRow("NomFtsFcd")
                            End If
                        End If
                        LvItem.SubItems.Add(Nome)
                        ' Null quantities are shown as 0.
                        LvItem.SubItems.Add(CDbl(If(Not DRow.IsNull("QtdMovArt"), DRow("QtdMovArt"), 0)).ToDecimal)
                        LvItem.SubItems.Add(CDbl(If(Not DRow.IsNull("QtdFornec"), DRow("QtdFornec"), 0)).ToDecimal)
                        ' Status images are checked in this order: FlgArtFim set gives grey text
                        ' and image 5. Otherwise, with a non-zero QtdMovArt, QtdFornec at or above
                        ' it gives 5 and below it gives 4; for example, 10 requested with 12
                        ' supplied gives 5, and with 0 supplied gives 4. A null or zero QtdMovArt
                        ' leaves ImageIndex unset.
                        If Not DRow.IsNull("FlgArtFim") AndAlso CBool(DRow("FlgArtFim")) = True Then
                            'Artigo que já não existe
                            LvItem.ForeColor = Color.Gray
                            LvItem.ImageIndex = 5
                        ElseIf Not DRow.IsNull("QtdMovArt") AndAlso Not DRow.IsNull("QtdFornec") AndAlso CDbl(DRow("QtdMovArt")) <> 0 AndAlso CDbl(DRow("QtdFornec")) >= CDbl(DRow("QtdMovArt")) Then
                            'Já foi satisfeito
                            LvItem.ImageIndex = 5
                        ElseIf Not DRow.IsNull("QtdMovArt") AndAlso Not DRow.IsNull("QtdFornec") AndAlso CDbl(DRow("QtdMovArt")) > CDbl(DRow("QtdFornec")) AndAlso CDbl(DRow("QtdMovArt")) <> 0 Then
                            'Parcialmente satisfeito
                            LvItem.ImageIndex = 4
                        ElseIf Not DRow.IsNull("QtdMovArt") AndAlso CDbl(DRow("QtdMovArt")) <> 0 Then
                            ' A non-null QtdFornec always matches one of the two branches above,
                            ' so this branch is reached only when QtdFornec is null. For example,
                            ' 10 requested with QtdArtEnc 10 gives image 3, and with QtdArtEnc
                            ' null gives image 2.
                            If DRow.IsNull("QtdFornec") OrElse CDbl(DRow("QtdFornec")) = 0 Then
                                'Verificar se existe encomenda do artigo
                                If Not DRow.IsNull("QtdArtEnc") AndAlso CDbl(DRow("QtdArtEnc")) <> 0 Then
                                    'Ainda não recebido
                                    LvItem.ImageIndex = 3
                                Else
                                    'Não foi satisfeito
                                    LvItem.ImageIndex = 2
                                End If
                            End If
                        End If

                        NewLvi.Add(LvItem)
                    Next
                    ' All items are added in one AddRange call instead of adding them one by one.
                    LVEstatisticas.Items.AddRange(NewLvi.ToArray)
                Catch ex As Exception
                    Dim FrmErro As New ObsaRen.Erro
                    FrmErro.Produto = Principal.Produto
                    FrmErro.CodErro.Text = ex.Message
                    FrmErro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using

        ' The resize is done after the rows exist so that column widths can take their contents
        ' into account.
        Funcoes.RedimListView(LVEstatisticas)
        With LVEstatisticas
            'Ordenar o ListView
            .ListViewItemSorter = CSEstatisticas
            .Sort()
            .SetSortIcon(CSEstatisticas.SortColumn, CSEstatisticas.Order)
            ' The status label shows the item count followed by the F3215 text, or stays empty
            ' when the list has no items.
            SLEstatisticas.Text = If(.Items.Count <> 0, (.Items.Count & " " & Funcoes.LoadString("F3215")), "")
            ' The list is selected and focused so the user can work with it from the keyboard
            ' right after loading.
            .Select()
            .Focus()
        End With
    End Sub


#End Region

#End Region

End Class
