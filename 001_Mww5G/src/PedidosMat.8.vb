' Implements the material-request list's search and the actions run on selected request rows:
' narrowing the list, sending remaining quantities to a warehouse exit form, adding chosen
' quantities as lines of an existing purchase order, and replacing a request line's article with
' one picked from warehouse stock. The search appends to shared condition strings, one in SQL and
' one in report-formula syntax, plus a readable filter description, and then reloads. The three
' row actions call CancelarPedidosMat and stop TPedidos before their modal form, then start it
' again afterwards. Rows are read from LVPedidos by position: the row Tag holds the request's
' internal number, column 2 the item number, column 3's Tag the article code, and column 4 a
' quantity that column 6 is subtracted from.
Imports GalteTra
Imports ObsaRen.Functions

Partial Public Class PedidosMat
    Inherits System.Windows.Forms.Form

#Region "Procurar"
    ''' <summary>
    ''' Runs only when there is search text and VerificarCondPedidos(True) accepts it; otherwise
    ''' nothing changes. The ProcurarEm index decides which conditions are appended, and
    ''' CarregarPedidosArtigos then reloads the list using them.
    ''' </summary>
    Sub ProcurarPedidosArtigos()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) AndAlso VerificarCondPedidos(True) Then
            'Obter os valores a Procurar
            Filtro = True
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
            ' Set before the reload at the end so CarregarPedidosArtigos runs in search mode.
            CarregamentoPedidos = "Procurar"
            'Cancelar Tempos
            CancelarPedidosMat()
            ' Description column expression for the current language; case 1 compares it with the
            ' base MestreArtigos.DscArtigo column.
            Dim DscMestreArtigos As String = DscParam.DscMestreArtigos(Idioma)
            ' Two escaped copies of the search text: the printable one feeds the report formula,
            ' the search one feeds the SQL condition.
            Dim ProcurarPorImpValido As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text))
            Dim ProcurarPorValido As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text))
            With FConjuntoPedidosMat
                ' Clears the filter form's fields before the chosen criterion is written into it.
                .LimparFiltro()
                Select Case ProcurarEm.SelectedIndex
                    Case 0 'Número Pedido
                        .NroPedido.Text = ProcurarPor.Text
                        ' A whole number is matched exactly after padding to seven digits, e.g. 42
                        ' becomes '0000042'; any other text is compared with LIKE using the
                        ' escaped search text.
                        CondPedidos &= "AND Req_Saida.NroReqInt " & If(Integer.TryParse(ProcurarPor.Text, Nothing), "= '" & CInt(ProcurarPor.Text).ToString("0000000") & "' ", "LIKE '" & ProcurarPorValido & "' ")
                        ' Same test as the SQL condition above, written in report-formula syntax
                        ' with braced field names, so the report selects the same rows.
                        CondImpPedidos &= "AND {Req_Saida.NroReqInt} " & If(Integer.TryParse(ProcurarPor.Text, Nothing), "= '" & CInt(ProcurarPor.Text).ToString("0000000") & "' ", "LIKE '" & ProcurarPorImpValido & "' ")
                        ' Adds a readable line naming the criterion and the typed text, kept
                        ' alongside the two conditions.
                        FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3221") & " (" & ProcurarPor.Text & ")"
                    Case 1 'Artigo
                        ' When the language column is the base description the expression becomes
                        ' empty, so only the base column is searched; otherwise any
                        ' "MestreArtigos.DscArtigo, " part is removed from it.
                        DscMestreArtigos = If(DscMestreArtigos <> "MestreArtigos.DscArtigo", DscMestreArtigos.Replace("MestreArtigos.DscArtigo, ", ""), "")
                        ' Article conditions go to the item-level CondPedidosArtigos, not
                        ' CondPedidos. The text matches the article code or the language
                        ' description, falling back to the base description only where the
                        ' language one is null or empty.
                        CondPedidosArtigos &= "AND (It_Req_Saida.CodArtigo LIKE '" & ProcurarPorValido & "' OR " &
                                             If(DscMestreArtigos <> "",
                                                "((" & DscMestreArtigos & " IS NULL OR " & DscMestreArtigos & " = '') AND " &
                                                "MestreArtigos.DscArtigo LIKE '" & ProcurarPorValido & "') OR " & DscMestreArtigos & " LIKE '" & ProcurarPorValido & "') ", "MestreArtigos.DscArtigo LIKE '" & ProcurarPorValido & "') ")
                        ' Report-formula twin of the condition above; it also requires the
                        ' language field to be non-null before comparing it.
                        CondImpPedidosArtigos &= "AND ({It_Req_Saida.CodArtigo} LIKE '" & ProcurarPorImpValido & "' OR " &
                                             If(DscMestreArtigos <> "",
                                                "((IsNull({" & DscMestreArtigos & "}) OR {" & DscMestreArtigos & "} = '') AND " &
                                                "{MestreArtigos.DscArtigo} LIKE '" & ProcurarPorImpValido & "') OR (Not IsNUll({" & DscMestreArtigos & "}) AND {" & DscMestreArtigos & "} LIKE '" & ProcurarPorImpValido & "')) ", "{MestreArtigos.DscArtigo} LIKE '" & ProcurarPorImpValido & "') ")
                        FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3325") & " (" & ProcurarPor.Text & ")"
                    Case 2 'Ordem de Calibração
                        ' One pattern is matched against four code columns of Req_Saida and the
                        ' description or name column of each joined table; a hit on any of the
                        ' eight columns keeps the request.
                        CondPedidos &= "AND (Req_Saida.CodOrdClb LIKE '" & ProcurarPorValido & "' OR Calibra.DscOrdClb LIKE '" & ProcurarPorValido & "' OR " &
                                       "Req_Saida.CodObjeto LIKE '" & ProcurarPorValido & "' OR Objectos.DscObjeto LIKE '" & ProcurarPorValido & "' OR " &
                                       "Req_Saida.CodCenCst LIKE '" & ProcurarPorValido & "' OR CenCusto.DscCenCst LIKE '" & ProcurarPorValido & "' OR " &
                                       "Req_Saida.CodCliNte LIKE '" & ProcurarPorValido & "' OR Forneced.NomFtsFcd LIKE '" & ProcurarPorValido & "') "
                        ' Report-formula form of the same eight-column test.
                        CondImpPedidos &= "AND ({Req_Saida.CodOrdClb} LIKE '" & ProcurarPorImpValido & "' OR {Calibra.DscOrdClb} LIKE '" & ProcurarPorImpValido & "' OR " &
                                          "{Req_Saida.CodObjeto} LIKE '" & ProcurarPorImpValido & "' OR {Objectos.DscObjeto} LIKE '" & ProcurarPorImpValido & "' OR " &
                                          "{Req_Saida.CodCenCst} LIKE '" & ProcurarPorImpValido & "' OR {CenCusto.DscCenCst} LIKE '" & ProcurarPorImpValido & "' OR " &
                                          "{Req_Saida.CodCliNte} LIKE '" & ProcurarPorImpValido & "' OR {Forneced.NomFtsFcd} LIKE '" & ProcurarPorImpValido & "') "
                        FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3326") & " (" & ProcurarPor.Text & ")"
                End Select
            End With
            'Procurar Pedidos
            CarregarPedidosArtigos()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Sends the outstanding quantity of each valid selected row to RegPedidoMatSaidas for the
    ''' current warehouse; rows without a positive remainder are skipped.
    ''' </summary>
    Public Sub SaidasArmazem()
        If LVPedidos.SelectedItems.Count <> 0 Then
            CancelarPedidosMat()
            ' The timer stays stopped while the modal form is open and is started again after it
            ' closes.
            TPedidos.Stop()
            Dim FSaidasArmazem As New RegPedidoMatSaidas With {.Armazem = CodArmazem}
            'Preencher o Form com os dados dos pedidos seleccionados
            For Each LItem As ListViewItem In LVPedidos.SelectedItems
                'Se tiver Tag e se o Nº do Item, Artigo / Serviço e Quantidade são números, então enviar para o Armazém
                If IsNumeric(LItem.Tag) AndAlso IsNumeric(LItem.SubItems(2).Text) AndAlso
                              Not String.IsNullOrEmpty(LItem.SubItems(3).Tag) AndAlso IsNumeric(LItem.SubItems(4).Text) AndAlso
                              IsNumeric(LItem.SubItems(6).Text) AndAlso CDbl(LItem.SubItems(4).Text) - CDbl(LItem.SubItems(6).Text) > 0 Then
                    ' The quantity passed is column 4 minus column 6, e.g. 10 and 4 give 6. The
                    ' IsNumeric tests above keep CInt and CDbl from failing on non-numeric cells.
                    FSaidasArmazem.Artigos.Add(New RegPedidoMatSaidas.Artigo With {.CodIntPedido = CInt(LItem.Tag), .Item = CInt(LItem.SubItems(2).Text), .CodArtigo = CStr(LItem.SubItems(3).Tag), .Quantidade = CDbl(LItem.SubItems(4).Text) - CDbl(LItem.SubItems(6).Text)})
                End If
            Next
            ' Opened even if no row passed the checks, in which case its article list is empty.
            FSaidasArmazem.ShowDialog()
            TPedidos.Start()
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        ' Focus returns to the request list on every path.
        LVPedidos.Select()
        LVPedidos.Focus()
    End Sub

    ''' <summary>
    ''' Adds quantities chosen in SelArtQuantidade as new type 'M' lines of a purchase order picked
    ''' in SelPedidosCompra, numbered after that order's last line, then offers to open the order
    ''' and updates each request that received a line.
    ''' </summary>
    Public Sub SeleccionarPedidoCompra()
        ' Internal numbers of requests that had at least one line inserted, each held once.
        Dim ListaProcessados As New List(Of Integer)
        Dim ItmArtigoVar As String = String.Empty
        ' First line number to use; it stays 1 unless the order already has type 'M' lines.
        Dim ItmArtigo As Integer = 1
        Dim ProxIntArtigo As Integer = 1
        ' Sixteen parameters, indices 0 to 15, reused for every insert; each pass rewrites all of
        ' them.
        Dim DefCampos(15) As Param
        Dim Preenchidos As Boolean = False
        If LVPedidos.SelectedItems.Count <> 0 Then
            CancelarPedidosMat()
            TPedidos.Stop()
            ' Only the request number, item and article code are passed; quantities are entered in
            ' this form.
            Dim FSelArtQuantidade As New SelArtQuantidade With {.Armazem = CodArmazem}
            'Preencher o Form com os dados dos pedidos seleccionados
            For Each LItem As ListViewItem In LVPedidos.SelectedItems
                'Se tiver Tag e se o Nº do Item e Artigo / Serviço são números, então enviar para o Formulário da pesquisa
                If IsNumeric(LItem.Tag) AndAlso IsNumeric(LItem.SubItems(2).Text) AndAlso Not String.IsNullOrEmpty(LItem.SubItems(3).Tag) Then
                    FSelArtQuantidade.Artigos.Add(New SelArtQuantidade.Artigo With {.CodIntPedido = CInt(LItem.Tag), .Item = CInt(LItem.SubItems(2).Text), .CodArtigo = CStr(LItem.SubItems(3).Tag)})
                End If
            Next
            If FSelArtQuantidade.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Continues only if at least one row of the quantity form has a non-zero numeric
                ' value in column 4.
                For Each LItem As ListViewItem In FSelArtQuantidade.LVArtigos.Items
                    If IsNumeric(LItem.SubItems(4).Text) AndAlso CDbl(LItem.SubItems(4).Text) <> 0 Then
                        Preenchidos = True
                        Exit For
                    End If
                Next
                If Preenchidos Then
                    With Principal.SelPedidosCompra
                        .PedCompraAprovados = False
                        If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                            'Obter o Tag do último pedido
                            Dim CodIntPedido As Integer = CInt(.LVParam.SelectedItems(0).Tag)
                            Dim RubMaterial As String = Propriedades.RubEntradas
                            ' Highest existing line number of type 'M' on the chosen order.
                            ItmArtigoVar = "SELECT TOP 1 ItmEncArt FROM ItReqCompra WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' ORDER BY ItmEncArt DESC"
                            Using DSConsulta As DataSet = Funções.BDSelect(ItmArtigoVar)
                                If DSConsulta.Tables.Count <> 0 AndAlso DSConsulta.Tables(0).Rows.Count <> 0 Then
                                    Try
                                        ' Next number is that maximum plus one, e.g. 7 gives 8; a
                                        ' null keeps 1, and a value that cannot be converted
                                        ' resets it to 1.
                                        If Not DSConsulta.Tables(0).Rows(0).IsNull("ItmEncArt") Then ItmArtigo = CInt(DSConsulta.Tables(0).Rows(0)("ItmEncArt")) + 1
                                    Catch ex As Exception
                                        ItmArtigo = 1
                                    End Try
                                End If
                                DSConsulta.Clear()
                            End Using
                            ' ProxIntArtigo advances with each inserted line, while ItmArtigo
                            ' keeps the first new number for the dialog below.
                            ProxIntArtigo = ItmArtigo
                            'Gravar os valores
                            For Each LItem As ListViewItem In FSelArtQuantidade.LVArtigos.Items
                                ' Column 0 holds the request number, column 1 the request item and
                                ' column 4 the quantity; rows with zero or non-numeric quantity
                                ' are skipped.
                                If IsNumeric(LItem.Text) AndAlso IsNumeric(LItem.SubItems(1).Text) AndAlso IsNumeric(LItem.SubItems(4).Text) AndAlso CDbl(LItem.SubItems(4).Text) <> 0 Then
                                    'Pesquisar os valores dos artigos no pedido de requisição
                                    ItmArtigoVar = "SELECT Req_Saida.CodOrdClb, Req_Saida.CodObjeto, Req_Saida.CodSistem, Req_Saida.FlgTipEnt, Req_Saida.CodCenCst, " &
                                    "Req_Saida.CodCliNte, Req_Saida.CodConta_, It_Req_Saida.PriPedTrb " &
                                    "FROM (It_Req_Saida LEFT JOIN Req_Saida ON It_Req_Saida.UltReqInt = Req_Saida.UltReqInt) " &
                                    "WHERE It_Req_Saida.UltReqInt = " & CInt(LItem.Text) & " AND It_Req_Saida.UltReqArt = " & CInt(LItem.SubItems(1).Text)
                                    ' Reads the request header and item fields copied into the
                                    ' purchase line; if no row comes back, that article is not
                                    ' inserted.
                                    Using DSConsulta As DataSet = Funções.BDSelect(ItmArtigoVar)
                                        If DSConsulta.Tables.Count <> 0 AndAlso DSConsulta.Tables(0).Rows.Count <> 0 Then
                                            Try
                                                With DSConsulta.Tables(0).Rows(0)
                                                    ' Order, type, request number, line number, article
                                                    ' and quantity come from the forms and counters; the
                                                    ' remaining fields are copied from the request, with
                                                    ' empty text where the request value is null.
                                                    DefCampos(0).Campo = "UltReqCmp" : DefCampos(0).Tipo = DbType.Double : DefCampos(0).Valor = CodIntPedido '(c) Campo obrigatório
                                                    DefCampos(1).Campo = "CodTipReg" : DefCampos(1).Tipo = DbType.String : DefCampos(1).Valor = "M" '(c) Campo obrigatório
                                                    DefCampos(2).Campo = "UltReqInt" : DefCampos(2).Tipo = DbType.Double : DefCampos(2).Valor = CInt(LItem.Text) '(c) Campo obrigatório
                                                    DefCampos(3).Campo = "ItmEncArt" : DefCampos(3).Tipo = DbType.Double : DefCampos(3).Valor = ProxIntArtigo '(c) Campo obrigatório
                                                    DefCampos(4).Campo = "CodArtigo" : DefCampos(4).Tipo = DbType.String : DefCampos(4).Valor = LItem.Tag '(c) Campo obrigatório
                                                    DefCampos(5).Campo = "QtdArtEnc" : DefCampos(5).Tipo = DbType.Double : DefCampos(5).Valor = CDbl(LItem.SubItems(4).Text) '(c) Campo obrigatório
                                                    DefCampos(6).Campo = "FlgArmaze" : DefCampos(6).Tipo = DbType.Boolean : DefCampos(6).Valor = True
                                                    DefCampos(7).Campo = "CodArmaze" : DefCampos(7).Tipo = DbType.String : DefCampos(7).Valor = CodArmazem
                                                    DefCampos(8).Campo = "CodOrdClb" : DefCampos(8).Tipo = DbType.String : DefCampos(8).Valor = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "")
                                                    DefCampos(9).Campo = "CodObjeto" : DefCampos(9).Tipo = DbType.String : DefCampos(9).Valor = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                                                    DefCampos(10).Campo = "CodSistem" : DefCampos(10).Tipo = DbType.String : DefCampos(10).Valor = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
                                                    DefCampos(11).Campo = "FlgTipEnt" : DefCampos(11).Tipo = DbType.String : DefCampos(11).Valor = If(Not .IsNull("FlgTipEnt"), .Item("FlgTipEnt"), "")
                                                    DefCampos(12).Campo = "CodCenCst" : DefCampos(12).Tipo = DbType.String : DefCampos(12).Valor = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                                    DefCampos(13).Campo = "CodCliNte" : DefCampos(13).Tipo = DbType.String : DefCampos(13).Valor = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                                                    DefCampos(14).Campo = "CodConta_" : DefCampos(14).Tipo = DbType.String
                                                    ' A non-empty RubEntradas property replaces the
                                                    ' request's account on every line.
                                                    If RubMaterial <> "" Then DefCampos(14).Valor = RubMaterial Else DefCampos(14).Valor = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                                                    ' Priority is 2 when the request item has none.
                                                    DefCampos(15).Campo = "PriPedTrb" : DefCampos(15).Tipo = DbType.Double : DefCampos(15).Valor = If(Not .IsNull("PriPedTrb"), .Item("PriPedTrb"), 2)
                                                End With
                                                If Funções.BDInserir("ItReqCompra", DefCampos) Then
                                                    If ListaProcessados.IndexOf(CInt(LItem.Text)) = -1 Then ListaProcessados.Add(CInt(LItem.Text))
                                                    'Incrementar o ProxIntArtigo
                                                    ProxIntArtigo += 1
                                                End If
                                            Catch ex As Exception
                                            End Try
                                        End If
                                        DSConsulta.Clear()
                                    End Using
                                End If
                            Next
                            'Perguntar se o utilizador pretende abrir o pedido criado
                            Dim NovoPedido As New RegPedidoCmpNovo With {.CodIntPedido = CodIntPedido,
                                                                         .ItemArtigo = ItmArtigo,
                                                                         .Tag = "SeleccionarPedidoPedidosMat"}
                            ' ItemArtigo is the first new line number; AbrirPedidoNovo runs only
                            ' when this dialog returns OK.
                            If NovoPedido.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                                AbrirPedidoNovo()
                            End If
                            ' Requests are updated whatever the dialog above returned, once per
                            ' request even when several of its items were added.
                            For Each PItem As Integer In ListaProcessados
                                Materiais.ActualizarRecepcaoPedidoMat(PItem, True)
                            Next
                            ListaProcessados.Clear()
                        End If
                    End With
                End If
            End If
            ' Reached whenever rows were selected, including when a dialog was cancelled, so the
            ' timer restarts after CancelarPedidosMat.
            TPedidos.Start()
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPedidos.Select()
        LVPedidos.Focus()
    End Sub

    ''' <summary>
    ''' Replaces a request line's article with one chosen in the StockArmazens form, writing the
    ''' change straight to It_Req_Saida.
    ''' </summary>
    Public Sub StockArmazens()
        If LVPedidos.SelectedItems.Count <> 0 Then
            ' Only the first selected row is checked; a row without an article code in column 3's
            ' Tag cannot be changed.
            If Not String.IsNullOrEmpty(LVPedidos.SelectedItems(0).SubItems(3).Tag) Then
                'Cancelar Tempos
                CancelarPedidosMat()
                TPedidos.Stop()
                'Abrir o form para seleccionar o armazém para alterar
                Dim FStockArmazens As New StockArmazens With {.Tag = "PedidoArmazemArtigo"}
                If FStockArmazens.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    'Actualizar os dados na BD
                    Dim DefCampos(0) As ObsaRen.Functions.Param
                    DefCampos(0).Campo = "CodArtigo" : DefCampos(0).Tipo = DbType.String : DefCampos(0).Valor = FStockArmazens.LV1.SelectedItems(0).Text
                    ' The line updated is the LVPedidos row at the index the stock form returns in
                    ' SelRegisto, found by its request number and current article code; the new
                    ' code is the text of the row selected in the form's LV1.
                    Funções.BDActualizar("It_Req_Saida", DefCampos, "UltReqInt = " & LVPedidos.Items(FStockArmazens.SelRegisto).Tag & " AND CodArtigo = '" & Funções.FixString(CStr(LVPedidos.Items(FStockArmazens.SelRegisto).SubItems(3).Tag)) & "'")
                End If
                TPedidos.Start()
            Else
                'Erro: Artigo não pode ser alterado!
                MsgBox(Funções.LoadString("F3237"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            End If
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPedidos.Select()
        LVPedidos.Focus()
    End Sub

#Region "Designer"
#End Region
End Class
