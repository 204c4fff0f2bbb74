' Builds and prints the material request list of the PedidosMat form. CarregarPedidos and
' CarregarPedidosArtigos both clear LVPedidos and pause the TPedidos timer around the rebuild.
' CarregarPedidosArtigos queries one row per request line, turns each row into a list item with a
' status icon and bold font for new requests, counts each status in TotPedidos for the legend
' labels, then sorts and selects an item. ImprimirPedido reads the selected item and the shared
' filter strings (CondImp*, FiltroPedidos, OrdemPedidos) into the FImprimirPedidoMat dialog, so it
' depends on the list having been loaded first.
Imports WindowsControl
Imports ObsaRen

Partial Public Class PedidosMat
    Inherits System.Windows.Forms.Form

    ' Objectos Privados
    Private FonteNegrito As Drawing.Font

    ' Variaveis Privadas

    ' Variaveis Publicas

    ' Variaivel de Classe

    ''' <summary>
    ''' Loads the request list from CondPedidos: the list is emptied and the refresh pass runs once
    ''' here, so every request is added, counted in the legend and sorted. The timer restarts
    ''' afterwards, as in CarregarPedidosArtigos.
    ''' </summary>
    Public Sub CarregarPedidos()
        ' CancelarPedidosMat runs first and TPedidos is stopped, so no timer tick can fire while
        ' the list is rebuilt. The timer is started again only at the end.
        CancelarPedidosMat()
        TPedidos.Stop()
        Cursor = Cursors.WaitCursor
        LVPedidos.Items.Clear()
        ' The BackgroundWorker's DoWork handler is called directly with Nothing as its event
        ' arguments, so it runs synchronously on the UI thread instead of through RunWorkerAsync.
        ' The handler must therefore accept a null e.
        BWActualizarPedidos_DoWork(BWActualizarPedidos, Nothing)
        Cursor = Cursors.Default
        TPedidos.Start()
    End Sub

    ''' <summary>
    ''' Rebuilds LVPedidos with one item per request line (article view), then sets the legend
    ''' labels, status bar and selection. Column order of each item: request number, need date, line
    ''' number, article description, requested quantity, QtdArtEnc, supplied quantity, unit,
    ''' priority, destination.
    ''' </summary>
    Public Sub CarregarPedidosArtigos()
        Dim PrcReader As DataRow
        Dim Codigo As String = String.Empty
        Dim Query As String = String.Empty
        ' Assigning Nothing to a DateTime gives DateTime.MinValue. Later comparisons against
        ' Nothing test for that value.
        Dim DatNcsPed As DateTime = Nothing
        Dim ListaTarefas As New List(Of ListViewItem)
        Dim TempoSuprido As Double = 0
        Dim QtdMovArt As Double = 0
        Dim QtdFornec As Double = 0
        Dim Descricao As String = String.Empty

        CancelarPedidosMat()
        TPedidos.Stop()

        LVPedidos.Items.Clear()
        ' The sorter is removed before items are added, so the ListView does not reorder on
        ' insertion. The list is sorted once at the end with CSPedidosArtigos.
        LVPedidos.ListViewItemSorter = Nothing
        SLTotalPedidos.Text = ""
        SLNovosPedidos.Text = ""
        ' Lets the cleared list and empty status labels repaint before the query blocks the UI
        ' thread. Processing messages here is also why the timer had to be stopped first.
        Application.DoEvents()

        ' Inicializar as Variaveis
        With TotPedidos
            ' Every counter is zeroed, so the legend reflects only this load and not earlier
            ' calls.
            .NovosPedidos = 0
            .NroPendentes = 0
            .NroAprovados = 0
            .NroRejeitados = 0
            .NroAtendimento = 0
            .NroAtendidos = 0
            .NroConcluidos = 0
            .NroRecParciais = 0
            .NroRecTotais = 0
        End With

        ' With an empty CondPedidos no query runs. The list stays empty, the legend shows plain
        ' captions and the timer is still restarted.
        If Not CondPedidos = "" Then

            ' CondPedidos is concatenated directly after the joins, and the fixed conditions begin
            ' with AND. The condition strings must therefore open the WHERE clause themselves.
            ' LEFT JOINs keep lines that have no purchase line, calibration, object, cost centre
            ' or client. The ARQ03Func join can repeat a line for several employees, and DISTINCT
            ' collapses identical rows. Only lines with no client, or whose client has CodTipEnt
            ' 'C', are kept. Requests with StaPedTrb 'P' or 'N' are excluded.
            Query = "SELECT DISTINCT " &
                "Req_Saida.UltReqInt, " &
                "Req_Saida.DatNcsPed, " &
                "It_Req_Saida.UltReqArt, " &
                "It_Req_Saida.FlgNewArt, " &
                "It_Req_Saida.CodArtigo," &
                "" & DscParam.DscMestreArtigos(Idioma) & ", " &
                "It_Req_Saida.CodNewArt, " &
                "It_Req_Saida.DscNewArt, " &
                "MestreArtigos.UndArtigo, " &
                "It_Req_Saida.UndNewArt, " &
                "It_Req_Saida.QtdMovArt, " &
                "ItReqCompra.QtdArtEnc, " &
                "It_Req_Saida.QtdFornec, " &
                "It_Req_Saida.FlgArtFim, " &
                "It_Req_Saida.PriPedTrb, " &
                "Req_Saida.CodOrdClb, " &
                "Calibra.DscOrdClb, " &
                "Req_Saida.CodObjeto, " &
                "Objectos.DscObjeto, " &
                "Req_Saida.FlgTipEnt, " &
                "Req_Saida.CodCenCst, " &
                "" & DscParam.DscCentroCusto(Idioma) & ", " &
                "Req_Saida.CodCliNte, " &
                "Forneced.NomFtsFcd, " &
                "Req_Saida.FlgNovoPt, " &
                "Req_Saida.FlgBakMsg " &
                "FROM ((((((((It_Req_Saida LEFT JOIN Req_Saida " &
                "ON It_Req_Saida.UltReqInt = Req_Saida.UltReqInt) LEFT JOIN MestreArtigos " &
                "ON It_Req_Saida.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ItReqCompra " &
                "ON It_Req_Saida.UltReqInt = ItReqCompra.UltReqInt " &
                "AND It_Req_Saida.CodArtigo = ItReqCompra.CodArtigo) LEFT JOIN Calibra " &
                "ON Req_Saida.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos " &
                "ON Req_Saida.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto " &
                "ON Req_Saida.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced " &
                "ON Req_Saida.CodCliNte = Forneced.CodForncd) LEFT JOIN ARQ03Func " &
                "ON MestreArtigos.CodClasse = ARQ03Func.CodClasse " &
                "AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia " &
                "AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & CondPedidos & CondPedidosArtigos & CondLoginEntidade &
                (If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")) &
                "AND (Req_Saida.CodCliNte IS NULL OR Req_Saida.CodCliNte = '' " &
                "OR (Req_Saida.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " &
                "AND (Req_Saida.StaPedTrb <> 'P' AND Req_Saida.StaPedTrb <> 'N') "

            Dim listItems As ListViewItem
            Using Prc As DataSet = Funções.BDSelect(Query)

                ' Tables.Count is converted implicitly to Boolean, so any nonzero count reads as
                ' true.
                If Prc.Tables.Count Then
                    Try
                        For Each PrcReader In Prc.Tables(0).Rows
                            ' UltReqInt comes from the LEFT-joined Req_Saida, so a line whose
                            ' header is missing has it null. Such rows are skipped, as are rows
                            ' with no line number.
                            If Not PrcReader.IsNull("UltReqInt") And Not PrcReader.IsNull("UltReqArt") Then
                                listItems = New ListViewItem With {
                                    .Tag = CInt(PrcReader("UltReqInt"))
                                }
                                ' The raw number is kept in Tag and a zero-padded copy in Text.
                                ' For example, 42 is shown as "0000042".
                                listItems.Text = CInt(PrcReader("UltReqInt")).ToString("0000000")
                                ' A null date becomes DateTime.MinValue, which the next line shows
                                ' as an empty cell. Otherwise the date is shown in
                                ' Propriedades.DateFormat plus hours and minutes.
                                DatNcsPed = If(Not PrcReader.IsNull("DatNcsPed"), CDate(PrcReader("DatNcsPed")), Nothing)
                                listItems.SubItems.Add(If(DatNcsPed <> Nothing, DatNcsPed.ToString(Propriedades.DateFormat & " HH:mm"), ""))
                                ' The line number is padded to two digits, so 3 becomes "03".
                                listItems.SubItems.Add(CInt(PrcReader("UltReqArt")).ToString("00"))
                                Codigo = ""
                                Descricao = ""
                                ' A null or false FlgNewArt means a catalogue article: the code
                                ' followed by its master-file description. A true flag means a new
                                ' article, shown as the F3201 text with the new code and optional
                                ' description in brackets.
                                If PrcReader.IsNull("FlgNewArt") Or (Not PrcReader.IsNull("FlgNewArt") AndAlso CBool(PrcReader("FlgNewArt")) = False) Then
                                    If Not PrcReader.IsNull("CodArtigo") AndAlso PrcReader("CodArtigo") <> "" Then
                                        Codigo = CStr(PrcReader("CodArtigo"))
                                        Descricao = CStr(PrcReader("CodArtigo")) & DscParam.DscMestreArtigos(PrcReader, Idioma, True)
                                    End If
                                ElseIf Not PrcReader.IsNull("FlgNewArt") AndAlso CBool(PrcReader("FlgNewArt")) = True Then
                                    If Not PrcReader.IsNull("CodNewArt") AndAlso PrcReader("CodNewArt") <> "" Then
                                        Descricao = Funções.LoadString("F3201") & " (" & PrcReader("CodNewArt") &
                                            If(Not PrcReader.IsNull("DscNewArt") AndAlso PrcReader("DscNewArt") <> "", " - " & PrcReader("DscNewArt"), "") & ")"
                                    Else
                                        Descricao = Funções.LoadString("F3201")
                                    End If
                                End If
                                listItems.SubItems.Add(Descricao)
                                ' The description cell's Tag keeps the bare catalogue code, which
                                ' stays empty for new articles.
                                listItems.SubItems(3).Tag = Codigo
                                QtdMovArt = If(Not PrcReader.IsNull("QtdMovArt"), CDbl(PrcReader("QtdMovArt")), 0)
                                listItems.SubItems.Add(Funções.FormatarNumero(QtdMovArt))
                                ' TempoSuprido holds the ordered quantity QtdArtEnc from
                                ' ItReqCompra, or 0 when there is no purchase line. It decides the
                                ' "in attendance" state below.
                                TempoSuprido = If(Not PrcReader.IsNull("QtdArtEnc"), CDbl(PrcReader("QtdArtEnc")), 0)
                                listItems.SubItems.Add(Funções.FormatarNumero(TempoSuprido))
                                QtdFornec = If(Not PrcReader.IsNull("QtdFornec"), CDbl(PrcReader("QtdFornec")), 0)
                                listItems.SubItems.Add(Funções.FormatarNumero(QtdFornec))

                                ' The unit follows the same FlgNewArt split: the master-file unit
                                ' for catalogue articles, UndNewArt for new ones.
                                If PrcReader.IsNull("FlgNewArt") Or (Not PrcReader.IsNull("FlgNewArt") AndAlso CBool(PrcReader("FlgNewArt")) = False) Then
                                    listItems.SubItems.Add(If(Not PrcReader.IsNull("UndArtigo"), PrcReader("UndArtigo"), ""))
                                ElseIf Not PrcReader.IsNull("FlgNewArt") AndAlso CBool(PrcReader("FlgNewArt")) = True Then
                                    listItems.SubItems.Add(If(Not PrcReader.IsNull("UndNewArt"), PrcReader("UndNewArt"), ""))
                                Else
                                    listItems.SubItems.Add("")
                                End If

                                ' The default text equals case 2. A null priority, or a value
                                ' outside 0 to 3, is shown with the case 2 text.
                                Descricao = Funções.LoadString("F1653")
                                If Not PrcReader.IsNull("PriPedTrb") Then
                                    Select Case CInt(PrcReader("PriPedTrb"))
                                        Case 0
                                            Descricao = Funções.LoadString("F1651")
                                        Case 1
                                            Descricao = Funções.LoadString("F1652")
                                        Case 2
                                            Descricao = Funções.LoadString("F1653")
                                        Case 3
                                            Descricao = Funções.LoadString("F1667")
                                    End Select
                                End If

                                listItems.SubItems.Add(Descricao)
                                Descricao = ""
                                ' The destination cell joins the calibration order, object and
                                ' then cost centre or client, separated by " / ". For example,
                                ' calibration "C1" with no description plus object "OB2 - Pump"
                                ' gives "C1 / OB2 - Pump".
                                If Not PrcReader.IsNull("CodOrdClb") AndAlso PrcReader("CodOrdClb") <> "" Then
                                    Descricao = PrcReader("CodOrdClb") &
                                            If(Not PrcReader.IsNull("DscOrdClb") AndAlso PrcReader("DscOrdClb") <> "", " - " & PrcReader("DscOrdClb"), "")
                                End If
                                If Not PrcReader.IsNull("CodObjeto") AndAlso PrcReader("CodObjeto") <> "" Then
                                    Descricao = Descricao & If(Descricao <> "", " / ", "") &
                                            PrcReader("CodObjeto") &
                                            If(Not PrcReader.IsNull("DscObjeto") AndAlso PrcReader("DscObjeto") <> "", " - " & PrcReader("DscObjeto"), "")
                                End If
                                ' FlgTipEnt is compared case-insensitively. "I" appends the cost
                                ' centre and "E" appends the client. Any other value appends
                                ' neither.
                                If Not PrcReader.IsNull("FlgTipEnt") AndAlso PrcReader("FlgTipEnt").ToString.ToUpper = "I" Then
                                    If Not PrcReader.IsNull("CodCenCst") AndAlso PrcReader("CodCenCst") <> "" Then
                                        Descricao = Descricao & If(Descricao <> "", " / ", "") &
                                            PrcReader("CodCenCst") &
                                            DscParam.DscCentroCusto(PrcReader, Idioma, True)
                                    End If
                                ElseIf Not PrcReader.IsNull("FlgTipEnt") AndAlso PrcReader("FlgTipEnt").ToString.ToUpper = "E" Then
                                    If Not PrcReader.IsNull("CodCliNte") AndAlso PrcReader("CodCliNte") <> "" Then
                                        Descricao = Descricao & If(Descricao <> "", " / ", "") &
                                            PrcReader("CodCliNte") &
                                            If(Not PrcReader.IsNull("NomFtsFcd") AndAlso PrcReader("NomFtsFcd") <> "", " - " & PrcReader("NomFtsFcd"), "")
                                    End If
                                End If
                                listItems.SubItems.Add(Descricao)

                                ' Status is chosen in order, and each line lands in exactly one
                                ' counter. Worked example: a finished line goes to totals, in
                                ' gray. Requested 10 and supplied 10 also goes to totals.
                                ' Requested 10 and supplied 4 is partial. Requested 10, supplied 0
                                ' and ordered 5 is in attendance. Requested 10 with nothing
                                ' supplied or ordered is pending, and requested 0 is pending too.
                                If Not PrcReader.IsNull("FlgArtFim") AndAlso CBool(PrcReader("FlgArtFim")) Then
                                    listItems.ForeColor = Drawing.Color.Gray
                                    listItems.ImageIndex = 1
                                    TotPedidos.NroRecTotais += 1
                                ElseIf (QtdMovArt <> 0) And (QtdMovArt <= QtdFornec) Then
                                    listItems.ImageIndex = 1
                                    TotPedidos.NroRecTotais += 1
                                ElseIf (QtdMovArt <> 0) And (QtdMovArt > QtdFornec) And (QtdFornec <> 0) Then
                                    listItems.ImageIndex = 6
                                    TotPedidos.NroRecParciais += 1
                                ElseIf (QtdMovArt <> 0) And (QtdFornec = 0) Then
                                    If TempoSuprido <> 0 Then
                                        listItems.ImageIndex = 3
                                        TotPedidos.NroAtendimento += 1
                                    Else
                                        listItems.ImageIndex = 0
                                        TotPedidos.NroPendentes += 1
                                    End If
                                Else
                                    listItems.ImageIndex = 0
                                    TotPedidos.NroPendentes += 1
                                End If


                                ' The bold font is created once from the list's current font and
                                ' shared by every bold item.
                                If FonteNegrito Is Nothing Then FonteNegrito = New Drawing.Font(LVPedidos.Font.Name, LVPedidos.Font.Size, FontStyle.Bold)
                                ' A line is bold and counted as new when FlgNovoPt or FlgBakMsg is
                                ' set. It is counted once even if both flags are set.
                                If Not PrcReader.IsNull("FlgNovoPt") AndAlso CBool(PrcReader("FlgNovoPt")) Then
                                    TotPedidos.NovosPedidos += 1
                                    listItems.Font = FonteNegrito
                                ElseIf Not PrcReader.IsNull("FlgBakMsg") AndAlso CBool(PrcReader("FlgBakMsg")) Then
                                    TotPedidos.NovosPedidos += 1
                                    listItems.Font = FonteNegrito
                                End If
                                ListaTarefas.Add(listItems)
                            End If
                        Next
                        ' Items are added in one batch after the loop. If any row throws, the
                        ' exception skips this call and no items from this load appear.
                        LVPedidos.Items.AddRange(ListaTarefas.ToArray)
                    Catch ex As Exception
                        ' Errors are shown in the ObsaRen.Erro dialog with the exception message,
                        ' and the method then carries on to update labels and restart the timer.
                        With New ObsaRen.Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                Prc.Clear()
            End Using
        End If

        ' The captions pair with the counters as follows: LBPendente shows pending lines,
        ' LBAprovado shows NroAtendimento, LBAtendimento shows NroRecParciais and LBConcluido
        ' shows NroRecTotais. A zero count shows the caption alone.
        LBPendente.Text = Funções.LoadString("F3202") & If(TotPedidos.NroPendentes <> 0, " (" & TotPedidos.NroPendentes & ")", "")
        LBAprovado.Text = Funções.LoadString("F1671") & If(TotPedidos.NroAtendimento <> 0, " (" & TotPedidos.NroAtendimento & ")", "")
        LBAtendimento.Text = Funções.LoadString("F3203") & If(TotPedidos.NroRecParciais <> 0, " (" & TotPedidos.NroRecParciais & ")", "")
        LBConcluido.Text = Funções.LoadString("F3204") & If(TotPedidos.NroRecTotais <> 0, " (" & TotPedidos.NroRecTotais & ")", "")

        With LVPedidos
            .ListViewItemSorter = CSPedidosArtigos
            .Sort()

            If Not .Items.Count = 0 Then
                ' When NovoPedNotifier is set, the item matched by FindItemWithText is selected
                ' and scrolled into view. If nothing matches, nothing is selected. Otherwise the
                ' first sorted item is selected.
                If Not String.IsNullOrEmpty(NovoPedNotifier) Then
                    Dim itm = LVPedidos.FindItemWithText(NovoPedNotifier)
                    If itm IsNot Nothing Then
                        itm.Selected = True
                        itm.Focused = True
                        itm.EnsureVisible()
                    End If
                Else
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If
            End If

            ' The status bar shows the item count and new-line count followed by their captions,
            ' and stays empty when a count is zero.
            SLTotalPedidos.Text = If(Not .Items.Count = 0, .Items.Count & " " & Funções.LoadString("F0431"), "")
            SLNovosPedidos.Text = If(Not TotPedidos.NovosPedidos = 0, TotPedidos.NovosPedidos & " " & Funções.LoadString("F3939"), "")
            .Focus()
            .Select()
        End With

        Funções.RedimListView(LVPedidos)
        LVColWidth = True
        TPedidos.Start()
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the print dialog for the selected item and passes the current filters. Without a
    ''' selection, the F3186 message is shown instead.
    ''' </summary>
    Public Sub ImprimirPedido()
        If LVPedidos.SelectedItems.Count Then
            With FImprimirPedidoMat
                .Tag = Modulo
                ' In "Pedidos" mode, the second column is shown next to the request number. In
                ' "Artigos" mode, the line number and description are also passed, and the line
                ' number goes into Opcao2.Tag. For any other Modulo, only Filtro and OrdImprimir
                ' are set before the dialog opens.
                If Modulo = "Pedidos" Then
                    .Opcao1.Tag = LVPedidos.SelectedItems(0).Text
                    .Opcao1.Text = LVPedidos.SelectedItems(0).Text & " - " & LVPedidos.SelectedItems(0).SubItems(2).Text
                    .Opcao2.Text = LVPedidos.Items.Count & " " & Funções.LoadString("F3215")
                    .Condicao = CondImpPedidos & CondImpLoginEntidade
                ElseIf Modulo = "Artigos" Then
                    .Opcao1.Tag = LVPedidos.SelectedItems(0).Text
                    .Opcao1.Text = LVPedidos.SelectedItems(0).Text & " - " & LVPedidos.SelectedItems(0).SubItems(2).Text & " - " & LVPedidos.SelectedItems(0).SubItems(3).Text
                    .Opcao2.Tag = LVPedidos.SelectedItems(0).SubItems(2).Text
                    .Opcao2.Text = LVPedidos.Items.Count & " " & Funções.LoadString("F0431")
                    .Condicao = CondImpPedidos & CondImpPedidosArtigos & CondImpLoginEntidade
                    ' Applies the same employee restriction as the list query, written in the
                    ' report's braced field syntax, whenever NroNormaMateriais is nonzero.
                    .CondicaoUtilizador = If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
                End If
                .Filtro = FiltroPedidos
                .OrdImprimir = OrdemPedidos
                .ShowDialog()
            End With
        Else
            MsgBox(Funções.LoadString("F3186"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        ' Focus goes back to the list both after the dialog closes and after the no-selection
        ' message.
        LVPedidos.Select()
        LVPedidos.Focus()
    End Sub

End Class
