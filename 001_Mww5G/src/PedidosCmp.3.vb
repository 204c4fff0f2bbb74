' Refreshes the PedidosCmp list view from the database on a BackgroundWorker, in one of three
' modes chosen by Modulo: whole purchase requests ("Pedidos"), article items ("Artigos") or other
' items ("Outros"). The handler first stops the TPedidos timer and runs the mode's SQL query on
' the worker thread. Everything that touches controls then runs in a single Invoke on the form's
' thread. There the current list keys are snapshotted, each returned row updates or adds its item
' and strikes its key from the snapshot, and the keys left over are removed from the list. The
' TotPedidos counters are reset at the start, rebuilt row by row, then written to the state labels
' and the status bar.
Imports System.ComponentModel
Imports System.Threading

Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

#Region "BackGround Worker EVENTS"

    ' -----------------------------------------------------------------
    ' Thread para actualizar Lista de Pedidos
    ' -----------------------------------------------------------------
    Private Sub BWActualizarPedidos_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BWActualizarPedidos.DoWork


        Dim ValStaPedido As String = String.Empty
        Dim ValCodArtigo As String = String.Empty
        ' Nothing for a Date is Date.MinValue; the date sections below treat that value as "no
        ' date in the row" and then leave the date column as it is.
        Dim ValDatCriacao As Date = Nothing

        Dim DSPedidos As New DataSet

        Dim idx As Integer = 0
        ' Pedidos-mode snapshot of the item texts, which are seven-digit request numbers. Every
        ' number matched by a query row is removed from it, so the numbers left at the end are the
        ' items to delete from the list.
        Dim lstNroPedidos As New List(Of String)
        ' Snapshot for the two item modes. Each entry pairs the request code taken from the item
        ' text with the item number text from column 2, because there one request can occupy
        ' several list rows and only the pair identifies a row.
        Dim lstPedidos As New List(Of PedItems)
        ' Distinct request codes met in the current query. A request with several items is added
        ' only once, and the list is emptied at the end of the run.
        Dim lstNroPedAReceber As New List(Of Integer)
        ' Ordered and received quantities of the current article row, kept as Double so the
        ' receipt-state comparisons work on numbers rather than on the formatted column text.
        Dim ValQtdArtEnc, ValQtdArtRec As Double
        ' ResultBool first records whether a row matched an existing list item. In Artigos mode it
        ' is then overwritten to record whether QtdArtPed is present, and that second meaning
        ' decides between the in-progress and pending states.
        Dim ResultBool As Boolean = True

        ' Scratch text shared by most sections below; each section resets or reassigns it before
        ' comparing it with a column, so a value from one section does not reach the next.
        Dim ValueString As String = String.Empty

        ' Indica que está a correr o Backround Worker
        ActualizarPedidos = True

        ' Pára com contagem do tempo de reflash...
        Invoke(Sub() TPedidos.Stop())

        ' The counters are rebuilt from zero on every refresh, so the labels and status bar
        ' written at the end reflect only the rows of this query, not totals from earlier runs.
        With TotPedidos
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

        Dim strSQL As String = String.Empty

        ' -----------------------------------------------------------------------------
        ' Prepara a string de procura dos pedidos
        ' -----------------------------------------------------------------------------
        If Modulo = "Pedidos" And CondPedidos <> "" Then
            ' The join to ItReqCompra produces one row per item of a request. Every selected
            ' column comes from ReqCompra or Funcionario, and DISTINCT applies to the whole
            ' selected row despite the parentheses, so those rows collapse back to one per
            ' request. The fixed text ends with a space and is followed directly by CondPedidos,
            ' so CondPedidos has to open the WHERE clause and CondLoginEntidade has to continue it
            ' or be empty.
            strSQL = "SELECT DISTINCT(ReqCompra.UltReqCmp), ReqCompra.NroReqCmp, ReqCompra.CodFunCnr, Funcionario.NomFunCnr, " &
                     "ReqCompra.DscPedTrb, ReqCompra.DatNcsPed, ReqCompra.StaPedTrb, ReqCompra.FlgNovoPt, ReqCompra.FlgBakMsg " &
                     "FROM ((ReqCompra LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) " &
                     "LEFT JOIN ItReqCompra ON ReqCompra.UltReqCmp = ItReqCompra.UltReqCmp) " &
                     CondPedidos &
                     CondLoginEntidade

            ' BDSelect runs on the worker thread, so a slow query does not block the form; its
            ' result is read only inside the Invoke below.
            DSPedidos = BDSelect(strSQL)
        ElseIf Modulo = "Artigos" And CondPedidos <> "" And CondPedidosArtigos <> "" Then
            ' Extra filter text, appended only when the user has a non-zero NroNormaMateriais;
            ' otherwise it stays empty and adds nothing to the query.
            Dim strNormaMateriais As String = String.Empty

            ' Catalogued items (FlgNewArt null or false) are kept only if ARQ03Func links the
            ' article's CodClasse, CodFamLia and CodSubFml to the current user's employee code;
            ' items flagged as new articles pass regardless. This JET form writes the flag
            ' literals as False and True.
            If Principal.Utilizador.NroNormaMateriais <> 0 AndAlso MotorBD = "JET" Then
                strNormaMateriais = "AND (((ItReqCompra.FlgNewArt IS NULL OR ItReqCompra.FlgNewArt = False) AND ARQ03Func.CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') OR ItReqCompra.FlgNewArt = True) "

            ElseIf Principal.Utilizador.NroNormaMateriais <> 0 AndAlso MotorBD = "SQL" Then
                ' Same filter for the SQL engine, with the flag compared against 0 and 1 because
                ' T-SQL has no True or False keywords. Any MotorBD value other than JET or SQL
                ' leaves the filter empty.
                strNormaMateriais = "AND (((ItReqCompra.FlgNewArt IS NULL OR ItReqCompra.FlgNewArt = 0) AND ARQ03Func.CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "') OR ItReqCompra.FlgNewArt = 1) "

            End If

            ' Returns one row per article item (CodTipReg 'M'). The LEFT JOIN chain brings in the
            ' internal requisition from Req_Saida, the order code from ReqEnc through
            ' ReqEncCompra, matched on the item number as well as the request, the catalogue
            ' article, and the ARQ03Func link used by strNormaMateriais. A row is kept only if
            ' CodCliNte is null or empty or its Forneced entry has CodTipEnt 'C', and only if the
            ' request status is neither 'P' nor 'N', the two states that Pedidos mode counts in
            ' NroPendentes and NroRejeitados.
            strSQL = "SELECT DISTINCT ReqCompra.UltReqCmp, ReqCompra.NroReqCmp, ReqCompra.DatNcsPed, ItReqCompra.ItmEncArt, " &
                     "ItReqCompra.FlgNewArt, ItReqCompra.CodArtigo, " & DscMestreArtigos(Idioma) & ", ItReqCompra.CodNewArt, ItReqCompra.DscNewArt, " &
                     "MestreArtigos.UndArtigo, ItReqCompra.UndNewArt, ItReqCompra.UltReqInt, Req_Saida.CodFunCnr, ItReqCompra.QtdArtEnc, ItReqCompra.QtdArtPed, " &
                     "ReqEnc.CodRqcEnc, ItReqCompra.QtdArtRec, ItReqCompra.FlgArtFim, " &
                     "ItReqCompra.PriPedTrb, ItReqCompra.FlgArmaze, ItReqCompra.CodArmaze, ItReqCompra.CodOrdClb, ItReqCompra.CodObjeto, " &
                     "ItReqCompra.FlgTipEnt, ItReqCompra.CodCenCst, ItReqCompra.CodCliNte, ReqCompra.FlgNovoPt, ReqCompra.FlgBakMsg " &
                     "FROM ((((((((((((ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) " &
                     "LEFT JOIN ReqEncCompra ON ItReqCompra.UltReqCmp = ReqEncCompra.UltReqCmp AND ItReqCompra.ItmEncArt = ReqEncCompra.ItmCmpArt) " &
                     "LEFT JOIN Req_Saida ON ItReqCompra.UltReqInt = Req_Saida.UltReqInt) " &
                     "LEFT JOIN ReqEnc ON ReqEncCompra.UltRqcEnc = ReqEnc.UltRqcEnc) " &
                     "LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) " &
                     "LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo) " &
                     "LEFT JOIN Armazem ON ItReqCompra.CodArmaze = Armazem.CodArmaze) " &
                     "LEFT JOIN Calibra ON ItReqCompra.CodOrdClb = Calibra.CodOrdClb) " &
                     "LEFT JOIN Objectos ON ItReqCompra.CodObjeto = Objectos.CodObjeto) " &
                     "LEFT JOIN Cencusto ON ItReqCompra.CodCenCst = Cencusto.CodCenCst) " &
                     "LEFT JOIN Forneced ON ItReqCompra.CodCliNte = Forneced.NomFtsFcd) " &
                     "LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND " &
                     "MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " &
                     CondPedidos &
                     CondPedidosArtigos &
                     CondLoginEntidade &
                     strNormaMateriais &
                     "AND (ItReqCompra.CodCliNte IS NULL OR ItReqCompra.CodCliNte = '' OR (ItReqCompra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " &
                     "AND (ItReqCompra.CodTipReg = 'M') AND (ReqCompra.StaPedTrb <> 'P' AND ReqCompra.StaPedTrb <> 'N') "

            ' Every fragment appended above starts with AND, so this query too relies on
            ' CondPedidos carrying the WHERE keyword.
            DSPedidos = BDSelect(strSQL)
        ElseIf Modulo = "Outros" And CondPedidos <> "" And CondPedidosOutros <> "" Then
            ' Returns one row per other-type item (CodTipReg 'O'), keyed by ItmEncSrv.
            ' ReqEncCompra is matched here on ItmCmpSrv, and UltRqcEnc is selected so the loop can
            ' tell whether an item is linked to an order. The CodCliNte and status filters are the
            ' same as in the Artigos query, but without DISTINCT each joined row comes back as it
            ' is.
            strSQL = "SELECT ItReqCompra.UltReqCmp, ReqCompra.DatNcsPed, ReqEncCompra.UltRqcEnc, ReqEnc.CodRqcEnc, ItReqCompra.ItmEncSrv, " &
                     "ItReqCompra.DscAptReg, ItReqCompra.TotVlrEnc, ItReqCompra.TotVlrRec, ItReqCompra.PriPedTrb, ItReqCompra.CodOrdClb, ItReqCompra.CodObjeto, " &
                     "ItReqCompra.FlgTipEnt, ItReqCompra.CodCenCst, ItReqCompra.CodCliNte " &
                     "FROM ((((((((ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) " &
                     "LEFT JOIN ReqEncCompra ON ReqEncCompra.UltReqCmp = ItReqCompra.UltReqCmp AND ReqEncCompra.ItmCmpSrv = ItReqCompra.ItmEncSrv) " &
                     "LEFT JOIN ReqEnc ON ReqEncCompra.UltRqcEnc = ReqEnc.UltRqcEnc) " &
                     "LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) " &
                     "LEFT JOIN Calibra ON ItReqCompra.CodOrdClb = Calibra.CodOrdClb) " &
                     "LEFT JOIN Objectos ON ItReqCompra.CodObjeto = Objectos.CodObjeto) " &
                     "LEFT JOIN Cencusto ON ItReqCompra.CodCenCst = Cencusto.CodCenCst) " &
                     "LEFT JOIN Forneced ON ItReqCompra.CodCliNte = Forneced.NomFtsFcd) " &
                     CondPedidos &
                     CondPedidosOutros &
                     CondLoginEntidade &
                     "AND (ItReqCompra.CodCliNte IS NULL OR ItReqCompra.CodCliNte = '' OR (ItReqCompra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " &
                     "AND (ItReqCompra.CodTipReg = 'O') AND (ReqCompra.StaPedTrb <> 'P' AND ReqCompra.StaPedTrb <> 'N') "

            ' If the mode's condition string is empty, no query runs and DSPedidos stays a DataSet
            ' with no tables. The update step is then skipped, and in Pedidos mode every listed
            ' request stays in the snapshot and is removed further down.
            DSPedidos = BDSelect(strSQL)
        End If

        ' The list, its labels and the status bar belong to the form's thread: the rest runs there.
        Invoke(Sub()
        ' -----------------------------------------------------------------------------
        ' Coloca em lstNroPedidos os Nº dos Pedidos que estão na listview para depois 
        ' poder elimiar os que não estão na consulta nova
        ' -----------------------------------------------------------------------------
        If Modulo = "Pedidos" Then
            ' The snapshot is taken before any row is processed; matching rows consume it, so it
            ' must be filled first for the removal step to work.
            lstNroPedidos.Clear()

            For Each itmPedido As Windows.Forms.ListViewItem In LVPedidos.Items
                lstNroPedidos.Add(itmPedido.Text)
            Next
        ElseIf Modulo = "Artigos" Then
            lstPedidos.Clear()

            For Each itmPedido As Windows.Forms.ListViewItem In LVPedidos.Items
                ' The seven-digit text is converted back to Integer, e.g. "0000042" becomes 42, so
                ' it can be compared with UltReqCmp from the rows, while Item keeps column 2 as
                ' text, e.g. "03".
                lstPedidos.Add(New PedItems With {.CodIntPedido = CType(itmPedido.Text, Integer), .Item = itmPedido.SubItems(2).Text})
            Next
        ElseIf Modulo = "Outros" Then
            lstPedidos.Clear()

            For Each itmPedido As Windows.Forms.ListViewItem In LVPedidos.Items
                ' Same snapshot for other-type items, whose column 2 holds the ItmEncSrv number.
                lstPedidos.Add(New PedItems With {.CodIntPedido = CType(itmPedido.Text, Integer), .Item = itmPedido.SubItems(2).Text})
            Next
        End If

        ' -----------------------------------------------------------------------------
        ' Actualiza a listview
        ' -----------------------------------------------------------------------------
        If DSPedidos.Tables.Count <> 0 AndAlso DSPedidos.Tables(0).Rows.Count <> 0 Then
            Try
                ' -------------------------------------------------------
                ' Pedidos
                ' - Actualiza a informação do Pedidos na lista
                ' - Se o pedido não estiver na listview adiciona-o
                ' -------------------------------------------------------
                If Modulo = "Pedidos" Then
                    ' Once cancellation is pending the remaining rows are skipped, and rows
                    ' lacking UltReqCmp or NroReqCmp are never shown. In this mode items are keyed
                    ' by NroReqCmp as text; UltReqCmp is stored only in the Tag.
                    For Each row As DataRow In DSPedidos.Tables(0).Rows
                        If Not BWActualizarPedidos.CancellationPending AndAlso
                            Not row.IsNull("UltReqCmp") AndAlso
                            Not row.IsNull("NroReqCmp") Then

                            ' -------------------------------------------------------
                            ' 1ª Parte - Actualiza a listview / Adiciona pedidos novos
                            ' -------------------------------------------------------
                            If lstNroPedidos.IndexOf(CType(row("NroReqCmp"), Integer).ToString("0000000")) <> -1 Then
                                ' A request that is already listed is struck from the snapshot so
                                ' that it survives the removal step, and its index is found by the
                                ' same text, e.g. NroReqCmp 42 is searched as "0000042".
                                ' FindItemWithText matches by text prefix from index 0; padding
                                ' every number up to seven digits gives them the same length, so
                                ' the prefix match acts as an exact one.
                                lstNroPedidos.RemoveAt(lstNroPedidos.IndexOf(CType(row("NroReqCmp"), Integer).ToString("0000000")))
                                idx = LVPedidos.FindItemWithText(CType(row("NroReqCmp"), Integer).ToString("0000000"), False, 0).Index
                            Else
                                ' A new request gets the seven-digit number as text, UltReqCmp as
                                ' Tag and four empty columns for requester, description, date and
                                ' state, which the sections below fill in.
                                Dim itmPedido As New Windows.Forms.ListViewItem With {.Tag = row("UltReqCmp")}

                                itmPedido.Text = CType(row("NroReqCmp"), Integer).ToString("0000000")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")

                                LVPedidos.Items.Add(itmPedido)
                                ' The new item's index is read back by the same text search used
                                ' for existing requests, so both paths leave idx pointing at the
                                ' row to update.
                                idx = LVPedidos.FindItemWithText(CType(row("NroReqCmp"), Integer).ToString("0000000"), False, 0).Index
                            End If

                            ' -------------------------------------------------------
                            ' 2ª Parte - Actualiza o Nome do Requisitante
                            ' -------------------------------------------------------
                            ValueString = ""

                            ' The requester column reads "code - name", e.g. CodFunCnr "C7" with
                            ' NomFunCnr "N" gives "C7 - N". A missing name leaves only the code,
                            ' and a null or empty code clears the column.
                            If Not row.IsNull("CodFunCnr") AndAlso row("CodFunCnr") <> "" Then
                                ValueString = row("CodFunCnr") &
                                     If(Not row.IsNull("NomFunCnr") AndAlso row("NomFunCnr") <> "", " - " & row("NomFunCnr"), "")
                            End If

                            ' Here and in every section below, a column is written only when its
                            ' text differs, so items whose data did not change are left untouched
                            ' on each refresh.
                            If LVPedidos.Items(idx).SubItems(1).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(1).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 3ª Parte - Actualiza a Descrição do Pedido
                            ' -------------------------------------------------------
                            If Not row.IsNull("DscPedTrb") AndAlso
                                row("DscPedTrb") <> "" AndAlso
                                LVPedidos.Items(idx).SubItems(2).Text <> row("DscPedTrb") Then

                                ' A null or empty description leaves whatever text the column
                                ' already has; only a non-empty, different value replaces it.
                                LVPedidos.Items(idx).SubItems(2).Text = row("DscPedTrb")
                            End If

                            ' -------------------------------------------------------
                            ' 4ª Parte - Actualiza a Data de envio do Pedido
                            ' -------------------------------------------------------
                            ValDatCriacao = If(Not row.IsNull("DatNcsPed"), row("DatNcsPed"), Nothing)

                            ' A null DatNcsPed yields Date.MinValue and leaves the date column
                            ' unchanged; otherwise the date is shown in DateFormat followed by
                            ' hours and minutes on the 24-hour clock.
                            If ValDatCriacao <> Nothing AndAlso LVPedidos.Items(idx).SubItems(3).Text <> ValDatCriacao.ToString(DateFormat & " HH:mm") Then
                                LVPedidos.Items(idx).SubItems(3).Text = ValDatCriacao.ToString(DateFormat & " HH:mm")
                            End If

                            ' -------------------------------------------------------
                            ' 5ª Parte - Actualiza o Estado do Pedido
                            '          - Só em modo de Pedidos de Compra
                            ' -------------------------------------------------------
                            ValueString = ""

                            ' The state text starts empty, so a null status or a letter other than
                            ' P, A, N, E, T or H blanks column 4 without changing the colour, the
                            ' icon or any counter. The letter is upper-cased first, so 'p' is
                            ' handled as 'P'.
                            If Not row.IsNull("StaPedTrb") Then
                                ValStaPedido = row("StaPedTrb").ToString.ToUpper

                                ' Each state letter sets the state text, which is the same text
                                ' later used for its label, one icon index from 0 to 5 and one
                                ' counter: P NroPendentes, A NroAprovados, N NroRejeitados, E
                                ' NroAtendimento, T NroAtendidos and H NroConcluidos.
                                Select Case ValStaPedido
                                    Case "P"
                                        ValueString = LoadString("F1668")

                                        If LVPedidos.Items(idx).ForeColor <> SystemColors.WindowText Then
                                            LVPedidos.Items(idx).ForeColor = SystemColors.WindowText
                                        End If

                                        If LVPedidos.Items(idx).ImageIndex <> 0 Then
                                            LVPedidos.Items(idx).ImageIndex = 0
                                        End If

                                        TotPedidos.NroPendentes += 1
                                    Case "A"
                                        ValueString = LoadString("F1669")

                                        If LVPedidos.Items(idx).ForeColor <> SystemColors.WindowText Then
                                            LVPedidos.Items(idx).ForeColor = SystemColors.WindowText
                                        End If

                                        If LVPedidos.Items(idx).ImageIndex <> 1 Then
                                            LVPedidos.Items(idx).ImageIndex = 1
                                        End If

                                        TotPedidos.NroAprovados += 1
                                    Case "N"
                                        ValueString = LoadString("F1670")

                                        ' Items in states N, T and H are drawn grey; the other
                                        ' three states use the WindowText colour, so an item whose
                                        ' state changes back regains its normal colour.
                                        If LVPedidos.Items(idx).ForeColor <> Color.Gray Then
                                            LVPedidos.Items(idx).ForeColor = Color.Gray
                                        End If

                                        If LVPedidos.Items(idx).ImageIndex <> 2 Then
                                            LVPedidos.Items(idx).ImageIndex = 2
                                        End If

                                        TotPedidos.NroRejeitados += 1
                                    Case "E"
                                        ValueString = LoadString("F1671")

                                        If LVPedidos.Items(idx).ForeColor <> SystemColors.WindowText Then
                                            LVPedidos.Items(idx).ForeColor = SystemColors.WindowText
                                        End If

                                        If LVPedidos.Items(idx).ImageIndex <> 3 Then
                                            LVPedidos.Items(idx).ImageIndex = 3
                                        End If

                                        TotPedidos.NroAtendimento += 1
                                    Case "T"
                                        ValueString = LoadString("F1672")

                                        If LVPedidos.Items(idx).ForeColor <> Color.Gray Then
                                            LVPedidos.Items(idx).ForeColor = Color.Gray
                                        End If

                                        If LVPedidos.Items(idx).ImageIndex <> 4 Then
                                            LVPedidos.Items(idx).ImageIndex = 4
                                        End If

                                        TotPedidos.NroAtendidos += 1
                                    Case "H"
                                        ValueString = LoadString("F1673")

                                        If LVPedidos.Items(idx).ForeColor <> Color.Gray Then
                                            LVPedidos.Items(idx).ForeColor = Color.Gray
                                        End If

                                        If LVPedidos.Items(idx).ImageIndex <> 5 Then
                                            LVPedidos.Items(idx).ImageIndex = 5
                                        End If

                                        TotPedidos.NroConcluidos += 1
                                End Select
                            End If

                            ' The state text is written after the Select so that the empty default
                            ' also reaches the column when no case applied.
                            If LVPedidos.Items(idx).SubItems(4).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(4).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 6ª Parte - Se o artigo é novo coloca-o a bold
                            ' -------------------------------------------------------
                            If Not row.IsNull("FlgNovoPt") AndAlso row("FlgNovoPt") Then
                                ' FlgNovoPt marks the request as new: its number is added to the
                                ' form's NovosPedidos list once, the new-items counter rises and
                                ' the item is shown in bold.
                                If NovosPedidos.IndexOf(row("NroReqCmp")) = -1 Then
                                    NovosPedidos.Add(row("NroReqCmp"))
                                End If

                                TotPedidos.NovosPedidos += 1

                                If Not LVPedidos.Items(idx).Font.Bold Then
                                    LVPedidos.Items(idx).Font = New Font(LVPedidos.Font, FontStyle.Bold)
                                End If
                            ElseIf Not row.IsNull("FlgBakMsg") AndAlso row("FlgBakMsg") Then
                                ' FlgBakMsg also counts the item as new and bolds it, but does not
                                ' add its number to NovosPedidos.
                                TotPedidos.NovosPedidos += 1

                                If Not LVPedidos.Items(idx).Font.Bold Then
                                    LVPedidos.Items(idx).Font = New Font(LVPedidos.Font, FontStyle.Bold)
                                End If
                            Else
                                ' With neither flag set the item goes back to regular weight. A
                                ' new Font is built from the list's font because a Font's style
                                ' cannot be changed in place.
                                If LVPedidos.Items(idx).Font.Bold Then
                                    LVPedidos.Items(idx).Font = New Font(LVPedidos.Font, FontStyle.Regular)
                                End If
                            End If
                        End If
                    Next
                    ' ------------------------------------------------------------------------------
                    ' Pedidos Para Artigos em Stock
                    ' - Actualiza a informação do Pedidos na lista
                    ' - Se o artigo não estiver na listview adiciona-o
                    ' ------------------------------------------------------------------------------
                ElseIf Modulo = "Artigos" Then
                    ' Artigos rows are keyed by UltReqCmp together with ItmEncArt; a row lacking
                    ' either is not shown, and once cancellation is pending the remaining rows are
                    ' skipped.
                    For Each row As DataRow In DSPedidos.Tables(0).Rows
                        If Not BWActualizarPedidos.CancellationPending AndAlso
                            Not row.IsNull("UltReqCmp") AndAlso
                            Not row.IsNull("ItmEncArt") Then

                            ' Linear search of the snapshot for this row's pair, then of the list
                            ' for the item with matching text and column 2, e.g. UltReqCmp 42 with
                            ' item 3 looks for text "0000042" with column 2 "03".
                            ResultBool = False

                            For Each Pedido As PedItems In lstPedidos
                                If Pedido.CodIntPedido = CType(row("UltReqCmp"), Integer) And Pedido.Item = row("ItmEncArt") Then
                                    For Each itmPedido As Windows.Forms.ListViewItem In LVPedidos.Items
                                        If itmPedido.Text = CType(row("UltReqCmp"), Integer).ToString("0000000") And itmPedido.SubItems(2).Text = CType(row("ItmEncArt"), Integer).ToString("00") Then
                                            idx = itmPedido.Index

                                            ' The pair is removed while lstPedidos is being
                                            ' enumerated, which is why both loops exit at once:
                                            ' continuing to enumerate a List after changing it
                                            ' throws.
                                            lstPedidos.Remove(Pedido)
                                            ResultBool = True

                                            Exit For
                                        End If
                                    Next

                                    Exit For
                                End If
                            Next

                            ' -------------------------------------------------------
                            ' 1ª Parte - Actualiza a listview / Adiciona pedidos novos
                            ' -------------------------------------------------------
                            If Not ResultBool Then

                                ' Without a match, either because the pair was not in the snapshot
                                ' or because no list item carried it, a new item is added. Its
                                ' text is the request code UltReqCmp, not NroReqCmp as in Pedidos
                                ' mode, column 2 holds the item number and fourteen other columns
                                ' start empty, giving columns 1 to 15.
                                Dim itmPedido As New Windows.Forms.ListViewItem With {.Tag = row("UltReqCmp")}

                                itmPedido.Text = CType(row("UltReqCmp"), Integer).ToString("0000000")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add(CType(row("ItmEncArt"), Integer).ToString("00"))
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")

                                LVPedidos.Items.Add(itmPedido)
                                ' IndexOf on the item instance gives its position directly,
                                ' without searching by text.
                                idx = LVPedidos.Items.IndexOf(itmPedido)
                            End If

                            ' -------------------------------------------------------
                            ' 2ª Parte - Adiciona o Nº Pedido à Lista Auxiliar
                            ' -------------------------------------------------------
                            If lstNroPedAReceber.IndexOf(row("UltReqCmp")) = -1 Then
                                ' Each request code is added once even when several of its items
                                ' are in the query.
                                lstNroPedAReceber.Add(row("UltReqCmp"))
                            End If

                            ' -------------------------------------------------------
                            ' 3ª Parte - Actualiza a Data do Pedido
                            ' -------------------------------------------------------
                            ValDatCriacao = If(Not row.IsNull("DatNcsPed"), row("DatNcsPed"), Nothing)

                            ' In this mode the date goes to column 1; a null date leaves the
                            ' column as it is.
                            If ValDatCriacao <> Nothing AndAlso LVPedidos.Items(idx).SubItems(1).Text <> ValDatCriacao.ToString(DateFormat & " HH:mm") Then
                                LVPedidos.Items(idx).SubItems(1).Text = ValDatCriacao.ToString(DateFormat & " HH:mm")
                            End If

                            ' -------------------------------------------------------
                            ' 4ª Parte - Actualiza o Item do Pedido
                            ' -------------------------------------------------------
                            If Not row.IsNull("ItmEncArt") AndAlso
                                LVPedidos.Items(idx).SubItems(2).Text <> CType(row("ItmEncArt"), Integer).ToString("00") Then

                                ' Column 2 is rewritten only if its text differs from the
                                ' two-digit item number; for a matched item it already holds that
                                ' value.
                                LVPedidos.Items(idx).SubItems(2).Text = CType(row("ItmEncArt"), Integer).ToString("00")
                            End If

                            ' -------------------------------------------------------
                            ' 5ª Parte - Actualiza a Referência do Artigo
                            ' -------------------------------------------------------
                            ValCodArtigo = ""
                            ValueString = ""

                            ' FlgNewArt null or false means a catalogued article. AndAlso keeps
                            ' CBool from seeing DBNull, while the outer Or evaluates both sides,
                            ' which cannot fail because each side guards its own access.
                            If (row.IsNull("FlgNewArt") Or (Not row.IsNull("FlgNewArt") AndAlso Not CBool(row("FlgNewArt")))) Then
                                If Not row.IsNull("CodArtigo") AndAlso
                                    row("CodArtigo") <> "" Then

                                    ' Column 3 shows the article code and also keeps it in the
                                    ' subitem Tag; both are set together only when the text
                                    ' changes. A null or empty code leaves columns 3 and 4 as they
                                    ' are.
                                    ValCodArtigo = row("CodArtigo")
                                    ValueString = row("CodArtigo")

                                    If LVPedidos.Items(idx).SubItems(3).Text <> ValueString Then
                                        LVPedidos.Items(idx).SubItems(3).Text = ValueString
                                        LVPedidos.Items(idx).SubItems(3).Tag = ValCodArtigo
                                    End If

                                    ' The description comes from DscMestreArtigos, given the row
                                    ' and the current Idioma.
                                    ValueString = DscMestreArtigos(row, Idioma, False)

                                    If LVPedidos.Items(idx).SubItems(4).Text <> ValueString Then
                                        LVPedidos.Items(idx).SubItems(4).Text = ValueString
                                    End If
                                End If
                            ElseIf Not row.IsNull("FlgNewArt") AndAlso row("FlgNewArt") Then
                                If Not row.IsNull("CodNewArt") AndAlso
                                    row("CodNewArt") <> "" Then

                                    ' A new article with its own code shows the F3201 text
                                    ' followed by the code in brackets, e.g. code "N5" appends "
                                    ' (N5)". The Tag is cleared so no catalogue code is carried by
                                    ' the column.
                                    ValueString = LoadString("F3201") & " (" & row("CodNewArt") & ")"

                                    If LVPedidos.Items(idx).SubItems(3).Text <> ValueString Then
                                        LVPedidos.Items(idx).SubItems(3).Text = ValueString
                                        LVPedidos.Items(idx).SubItems(3).Tag = ""
                                    End If

                                    ' A null DscNewArt gives an empty description.
                                    ValueString = If(Not row.IsNull("DscNewArt"), row("DscNewArt"), "")

                                    If LVPedidos.Items(idx).SubItems(4).Text <> ValueString Then
                                        LVPedidos.Items(idx).SubItems(4).Text = ValueString
                                    End If
                                Else
                                    ' A new article without a code shows only the F3201 text in
                                    ' column 3, and column 4 is cleared.
                                    ValueString = LoadString("F3201")

                                    If LVPedidos.Items(idx).SubItems(3).Text <> ValueString Then
                                        LVPedidos.Items(idx).SubItems(3).Text = ValueString
                                        LVPedidos.Items(idx).SubItems(3).Tag = ""
                                    End If

                                    If LVPedidos.Items(idx).SubItems(4).Text <> "" Then
                                        LVPedidos.Items(idx).SubItems(4).Text = ""
                                    End If
                                End If
                            End If

                            ' -------------------------------------------------------
                            ' 6ª Parte - Actualiza a Requisição
                            ' -------------------------------------------------------
                            If Not row.IsNull("UltReqInt") Then
                                ' Column 5 shows the internal requisition as seven digits with the
                                ' Req_Saida requester in brackets, e.g. UltReqInt 57 with
                                ' CodFunCnr "C7" gives "0000057 (C7)". Without a requester only
                                ' the number appears, and without a requisition the column is
                                ' cleared.
                                If Not row.IsNull("CodFunCnr") AndAlso row("CodFunCnr") <> "" Then
                                    If LVPedidos.Items(idx).SubItems(5).Text <> CType(row("UltReqInt"), Integer).ToString("0000000") & " (" & row("CodFunCnr") & ")" Then
                                        LVPedidos.Items(idx).SubItems(5).Text = CType(row("UltReqInt"), Integer).ToString("0000000") & " (" & row("CodFunCnr") & ")"
                                    End If
                                Else
                                    If LVPedidos.Items(idx).SubItems(5).Text <> CType(row("UltReqInt"), Integer).ToString("0000000") Then
                                        LVPedidos.Items(idx).SubItems(5).Text = CType(row("UltReqInt"), Integer).ToString("0000000")
                                    End If
                                End If
                            Else
                                If LVPedidos.Items(idx).SubItems(5).Text <> "" Then
                                    LVPedidos.Items(idx).SubItems(5).Text = ""
                                End If
                            End If

                            ' -------------------------------------------------------
                            ' 7ª Parte - Actualiza a Quantidade de Artigo Encomendado
                            ' -------------------------------------------------------
                            ValQtdArtEnc = If(Not row.IsNull("QtdArtEnc"), row("QtdArtEnc"), 0)

                            ' A null QtdArtEnc counts as 0, both for the column text and for the
                            ' receipt state decided further down.
                            If LVPedidos.Items(idx).SubItems(6).Text <> FormatarNumero(ValQtdArtEnc) Then
                                LVPedidos.Items(idx).SubItems(6).Text = FormatarNumero(ValQtdArtEnc)
                            End If

                            ' -------------------------------------------------------
                            ' 8ª Parte - Actualiza a Quantidade de Artigo Pedido
                            ' -------------------------------------------------------
                            If Not row.IsNull("QtdArtPed") Then
                                ' From here on ResultBool means "QtdArtPed is present", the flag
                                ' read by the receipt-state section; the earlier match result is
                                ' no longer needed at this point.
                                ResultBool = True

                                If LVPedidos.Items(idx).SubItems(7).Text <> FormatarNumero(row("QtdArtPed")) Then
                                    LVPedidos.Items(idx).SubItems(7).Text = FormatarNumero(row("QtdArtPed"))
                                End If
                            Else
                                ResultBool = False

                                If LVPedidos.Items(idx).SubItems(7).Text <> FormatarNumero(0) Then
                                    ' A null QtdArtPed shows as a formatted zero.
                                    LVPedidos.Items(idx).SubItems(7).Text = FormatarNumero(0)
                                End If
                            End If

                            ' -------------------------------------------------------
                            ' 9ª Parte - Actualiza a Requisição Externa de Origem
                            ' -------------------------------------------------------
                            ValueString = If(Not row.IsNull("CodRqcEnc"), row("CodRqcEnc"), "")

                            ' CodRqcEnc comes through the ReqEncCompra and ReqEnc joins; a row
                            ' with no such link shows an empty column 8.
                            If LVPedidos.Items(idx).SubItems(8).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(8).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 10ª Parte - Actualiza a Quantidade de Artigo a Receber
                            ' -------------------------------------------------------
                            ValQtdArtRec = If(Not row.IsNull("QtdArtRec"), row("QtdArtRec"), 0)

                            If LVPedidos.Items(idx).SubItems(9).Text <> FormatarNumero(ValQtdArtRec) Then
                                ' A null QtdArtRec counts as 0 here and in the receipt-state test.
                                LVPedidos.Items(idx).SubItems(9).Text = FormatarNumero(ValQtdArtRec)
                            End If

                            ' -------------------------------------------------------
                            ' 11ª Parte - Actualiza a Unidade de Medida
                            ' -------------------------------------------------------
                            If (row.IsNull("FlgNewArt") Or (Not row.IsNull("FlgNewArt") AndAlso Not CBool(row("FlgNewArt")))) Then
                                ' The unit comes from MestreArtigos for catalogued articles and
                                ' from UndNewArt for new ones, chosen by the same FlgNewArt test
                                ' used for the article reference.
                                ValueString = If(Not row.IsNull("UndArtigo"), row("UndArtigo"), "")
                            ElseIf Not row.IsNull("FlgNewArt") AndAlso row("FlgNewArt") Then
                                ValueString = If(Not row.IsNull("UndNewArt"), row("UndNewArt"), "")
                            End If

                            If LVPedidos.Items(idx).SubItems(10).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(10).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 12ª Parte - Actualiza a Prioridade
                            ' -------------------------------------------------------
                            ValueString = LoadString("F1653")

                            ' The priority text defaults to the F1653 text, the same as value 2,
                            ' so a null priority or a value outside 0 to 3 shows that text.
                            If Not row.IsNull("PriPedTrb") Then
                                Select Case CType(row("PriPedTrb"), Integer)
                                    Case 0
                                        ValueString = LoadString("F1651")
                                    Case 1
                                        ValueString = LoadString("F1652")
                                    Case 2
                                        ValueString = LoadString("F1653")
                                    Case 3
                                        ValueString = LoadString("F1667")
                                End Select
                            End If

                            If LVPedidos.Items(idx).SubItems(11).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(11).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 13ª Parte - Actualiza o Armazém
                            ' -------------------------------------------------------
                            ValueString = ""

                            ' The warehouse column is filled only when FlgArmaze is set; otherwise
                            ' it is cleared even if CodArmaze holds a value.
                            If Not row.IsNull("FlgArmaze") AndAlso row("FlgArmaze") Then
                                ValueString = If(Not row.IsNull("CodArmaze"), row("CodArmaze"), "")
                            End If

                            If LVPedidos.Items(idx).SubItems(12).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(12).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 14ª Parte - Actualiza a Ordem de Calibração
                            ' -------------------------------------------------------
                            ValueString = If(Not row.IsNull("CodOrdClb"), row("CodOrdClb"), "")

                            If LVPedidos.Items(idx).SubItems(13).Text <> ValueString Then
                                ' Null CodOrdClb clears column 13; the same rule applies to
                                ' CodObjeto in column 14.
                                LVPedidos.Items(idx).SubItems(13).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 15ª Parte - Actualiza a Rubrica
                            ' -------------------------------------------------------
                            ValueString = If(Not row.IsNull("CodObjeto"), row("CodObjeto"), "")

                            If LVPedidos.Items(idx).SubItems(14).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(14).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 16ª Parte - Actualiza o Centro de Custo ou Cliente
                            ' -------------------------------------------------------
                            ValueString = ""

                            If Not row.IsNull("FlgTipEnt") AndAlso row("FlgTipEnt").ToString.ToUpper = "I" Then
                                ' FlgTipEnt 'I' shows CodCenCst and 'E' shows CodCliNte; the
                                ' letter is upper-cased first, and any other value or a null
                                ' clears column 15.
                                ValueString = If(Not row.IsNull("CodCenCst"), row("CodCenCst"), "")
                            ElseIf Not row.IsNull("FlgTipEnt") AndAlso row("FlgTipEnt").ToString.ToUpper = "E" Then
                                ValueString = If(Not row.IsNull("CodCliNte"), row("CodCliNte"), "")
                            End If


                            If LVPedidos.Items(idx).SubItems(15).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(15).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 17ª Parte - Recepção Parcial, Recepção Total, 
                            ' -------------------------------------------------------
                            If Not row.IsNull("FlgArtFim") AndAlso row("FlgArtFim") Then
                                ' ----------------------------------------------------------
                                ' Se o artigo foi recepcionado e fechado é Recepção Total
                                ' ----------------------------------------------------------
                                If LVPedidos.Items(idx).ForeColor <> Color.Gray Then
                                    ' FlgArtFim set means the item was closed: it is drawn grey,
                                    ' given icon 1 and counted in NroRecTotais whatever the
                                    ' quantities say.
                                    LVPedidos.Items(idx).ForeColor = Color.Gray
                                End If

                                If LVPedidos.Items(idx).ImageIndex <> 1 Then
                                    LVPedidos.Items(idx).ImageIndex = 1
                                End If

                                TotPedidos.NroRecTotais += 1
                            Else
                                ' Otherwise the quantities decide. With 10 ordered, 10 or more
                                ' received counts as a total receipt with icon 1, 4 received as
                                ' partial with icon 6, and 0 received as in progress with icon 3
                                ' when QtdArtPed is present or pending with icon 0 when it is not.
                                If ValQtdArtEnc <> 0 And ValQtdArtRec >= ValQtdArtEnc Then
                                    ' ----------------------------------------------------------
                                    ' Se a quantidade recepcionada >= à quantidade encomendada
                                    ' ----------------------------------------------------------
                                    If LVPedidos.Items(idx).ForeColor <> SystemColors.WindowText Then
                                        LVPedidos.Items(idx).ForeColor = SystemColors.WindowText
                                    End If

                                    If LVPedidos.Items(idx).ImageIndex <> 1 Then
                                        LVPedidos.Items(idx).ImageIndex = 1
                                    End If

                                    TotPedidos.NroRecTotais += 1
                                ElseIf ValQtdArtEnc <> 0 And ValQtdArtEnc > ValQtdArtRec And ValQtdArtRec <> 0 Then
                                    ' ----------------------------------------------------------
                                    ' Se a quantidade recepcionada for > de 0 e menor à encomendada é Recepção parcial
                                    ' ----------------------------------------------------------
                                    If LVPedidos.Items(idx).ForeColor <> SystemColors.WindowText Then
                                        LVPedidos.Items(idx).ForeColor = SystemColors.WindowText
                                    End If

                                    If LVPedidos.Items(idx).ImageIndex <> 6 Then
                                        LVPedidos.Items(idx).ImageIndex = 6
                                    End If

                                    TotPedidos.NroRecParciais += 1
                                ElseIf ValQtdArtEnc <> 0 And ValQtdArtRec = 0 Then
                                    ' ----------------------------------------------------------
                                    ' Se a quantidade encomendada ainda não foi recepcionada 
                                    ' mas já foi pedida é Em Atendimento
                                    ' ----------------------------------------------------------
                                    If ResultBool Then
                                        If LVPedidos.Items(idx).ForeColor <> SystemColors.WindowText Then
                                            LVPedidos.Items(idx).ForeColor = SystemColors.WindowText
                                        End If

                                        If LVPedidos.Items(idx).ImageIndex <> 3 Then
                                            LVPedidos.Items(idx).ImageIndex = 3
                                        End If

                                        TotPedidos.NroAtendimento += 1
                                    Else
                                        If LVPedidos.Items(idx).ForeColor <> SystemColors.WindowText Then
                                            LVPedidos.Items(idx).ForeColor = SystemColors.WindowText
                                        End If

                                        If LVPedidos.Items(idx).ImageIndex <> 0 Then
                                            LVPedidos.Items(idx).ImageIndex = 0
                                        End If

                                        TotPedidos.NroPendentes += 1
                                    End If

                                Else
                                    ' Reached only when ValQtdArtEnc is 0, since every non-zero
                                    ' ordered quantity falls into one of the branches above; such
                                    ' an item counts as pending whatever was received.
                                    If LVPedidos.Items(idx).ForeColor <> SystemColors.WindowText Then
                                        LVPedidos.Items(idx).ForeColor = SystemColors.WindowText
                                    End If

                                    If LVPedidos.Items(idx).ImageIndex <> 0 Then
                                        LVPedidos.Items(idx).ImageIndex = 0
                                    End If

                                    TotPedidos.NroPendentes += 1
                                End If
                            End If

                            ' -------------------------------------------------------
                            ' 18ª Parte - Se o artigo é novo coloca-o a bold
                            ' -------------------------------------------------------
                            If Not row.IsNull("FlgNovoPt") AndAlso row("FlgNovoPt") Then
                                ' NovosPedidos receives NroReqCmp, so several new items of one
                                ' request add a single entry, while the new-items counter rises
                                ' once per item.
                                If NovosPedidos.IndexOf(row("NroReqCmp")) = -1 Then
                                    NovosPedidos.Add(row("NroReqCmp"))
                                End If

                                TotPedidos.NovosPedidos += 1

                                If Not LVPedidos.Items(idx).Font.Bold Then
                                    LVPedidos.Items(idx).Font = New Font(LVPedidos.Font, FontStyle.Bold)
                                End If
                            ElseIf Not row.IsNull("FlgBakMsg") AndAlso row("FlgBakMsg") Then
                                TotPedidos.NovosPedidos += 1

                                If Not LVPedidos.Items(idx).Font.Bold Then
                                    LVPedidos.Items(idx).Font = New Font(LVPedidos.Font, FontStyle.Bold)
                                End If
                            Else
                                If LVPedidos.Items(idx).Font.Bold Then
                                    LVPedidos.Items(idx).Font = New Font(LVPedidos.Font, FontStyle.Regular)
                                End If
                            End If
                        End If
                    Next
                    ' -------------------------------------------------------
                    ' Pedidos para Outros
                    ' -------------------------------------------------------
                ElseIf Modulo = "Outros" Then
                    ' Other-type rows are keyed by UltReqCmp together with ItmEncSrv and are
                    ' matched and added exactly as in Artigos mode.
                    For Each row As DataRow In DSPedidos.Tables(0).Rows
                        If Not BWActualizarPedidos.CancellationPending AndAlso
                            Not row.IsNull("UltReqCmp") AndAlso
                            Not row.IsNull("ItmEncSrv") Then

                            ResultBool = False

                            For Each Pedido As PedItems In lstPedidos
                                If Pedido.CodIntPedido = CType(row("UltReqCmp"), Integer) And Pedido.Item = row("ItmEncSrv") Then
                                    For Each itmPedido As Windows.Forms.ListViewItem In LVPedidos.Items
                                        If itmPedido.Text = CType(row("UltReqCmp"), Integer).ToString("0000000") And itmPedido.SubItems(2).Text = CType(row("ItmEncSrv"), Integer).ToString("00") Then
                                            idx = itmPedido.Index

                                            ' As in Artigos mode, both loops must exit right after
                                            ' the pair is removed from lstPedidos, because
                                            ' enumeration cannot continue after the List changes.
                                            lstPedidos.Remove(Pedido)
                                            ResultBool = True

                                            Exit For
                                        End If
                                    Next

                                    Exit For
                                End If
                            Next

                            ' -------------------------------------------------------
                            ' 1ª Parte - Actualiza a listview / Adiciona pedidos novos
                            ' -------------------------------------------------------
                            If Not ResultBool Then

                                ' A new other-type item gets the request code as text, the
                                ' two-digit item number in column 2 and nine empty columns, giving
                                ' columns 1 to 10.
                                Dim itmPedido As New Windows.Forms.ListViewItem With {.Tag = row("UltReqCmp")}

                                itmPedido.Text = CType(row("UltReqCmp"), Integer).ToString("0000000")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add(CType(row("ItmEncSrv"), Integer).ToString("00"))
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")
                                itmPedido.SubItems.Add("")

                                LVPedidos.Items.Add(itmPedido)
                                idx = LVPedidos.Items.IndexOf(itmPedido)
                            End If

                            ' -------------------------------------------------------
                            ' 2ª Parte - Adiciona o Nº Pedido à Lista Auxiliar
                            ' -------------------------------------------------------
                            If lstNroPedAReceber.IndexOf(row("UltReqCmp")) = -1 Then
                                lstNroPedAReceber.Add(row("UltReqCmp"))
                            End If

                            ' -------------------------------------------------------
                            ' 3ª Parte - Actualiza a Data do Pedido
                            ' -------------------------------------------------------
                            ValDatCriacao = If(Not row.IsNull("DatNcsPed"), row("DatNcsPed"), Nothing)

                            If ValDatCriacao <> Nothing AndAlso LVPedidos.Items(idx).SubItems(1).Text <> ValDatCriacao.ToString(DateFormat & " HH:mm") Then
                                LVPedidos.Items(idx).SubItems(1).Text = ValDatCriacao.ToString(DateFormat & " HH:mm")
                            End If

                            ' -------------------------------------------------------
                            ' 4ª Parte - Actualiza o Item do Pedido
                            ' -------------------------------------------------------
                            If Not row.IsNull("ItmEncSrv") AndAlso
                                LVPedidos.Items(idx).SubItems(2).Text <> CType(row("ItmEncSrv"), Integer).ToString("00") Then

                                LVPedidos.Items(idx).SubItems(2).Text = CType(row("ItmEncSrv"), Integer).ToString("00")
                            End If

                            ' -------------------------------------------------------
                            ' 5ª Parte - Actualiza A Apreciação da Requisição
                            ' -------------------------------------------------------
                            ValueString = ""

                            If Not row.IsNull("DscAptReg") AndAlso row("DscAptReg") <> "" Then
                                ' Only the first line of the trimmed DscAptReg is shown, e.g. "A",
                                ' a newline, then "B" shows "A". A null or empty value clears
                                ' column 3.
                                ValueString = row("DscAptReg")

                                ' Caso o número relacionado com a descrição já esteja gravado da forma anterior então
                                ' limita a apreciação do pedido a apresentar na listview para a primeira linha
                                If ValueString.Trim.Contains(vbNewLine) Then
                                    ValueString = ValueString.Trim.Substring(0, ValueString.Trim.IndexOf(vbNewLine))
                                End If
                            End If

                            If LVPedidos.Items(idx).SubItems(3).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(3).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 6ª Parte - Actualiza o Valor Estimado
                            ' -------------------------------------------------------
                            If Not row.IsNull("TotVlrEnc") Then
                                ' The estimated value is shown as the text returned by
                                ' MyExtensions.ToDecimal; a null TotVlrEnc shows ToDecimal(0).
                                If LVPedidos.Items(idx).SubItems(4).Text <> MyExtensions.ToDecimal(CDbl(row("TotVlrEnc"))) Then
                                    LVPedidos.Items(idx).SubItems(4).Text = MyExtensions.ToDecimal(CDbl(row("TotVlrEnc")))
                                End If
                            Else
                                If LVPedidos.Items(idx).SubItems(4).Text <> MyExtensions.ToDecimal(0) Then
                                    LVPedidos.Items(idx).SubItems(4).Text = MyExtensions.ToDecimal(0)
                                End If
                            End If

                            ' -------------------------------------------------------
                            ' 7ª Parte - Actualiza a Requisição Externa de Origem
                            ' -------------------------------------------------------
                            ValueString = If(Not row.IsNull("CodRqcEnc"), row("CodRqcEnc"), "")

                            ' A null CodRqcEnc clears column 5.
                            If LVPedidos.Items(idx).SubItems(5).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(5).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 8ª Parte - Actualiza o Valor Recepcionado
                            ' -------------------------------------------------------
                            If Not row.IsNull("TotVlrRec") Then
                                ' The state follows the links: any TotVlrRec, even 0, marks the
                                ' item received with icon 1 and NroRecTotais; otherwise a linked
                                ' order (UltRqcEnc) gives icon 3 and NroAtendimento; otherwise
                                ' icon 0 and NroPendentes. The colour is not changed in this mode,
                                ' and NroRecParciais is never raised.
                                If LVPedidos.Items(idx).SubItems(6).Text <> MyExtensions.ToDecimal(CDbl(row("TotVlrRec"))) Then
                                    LVPedidos.Items(idx).SubItems(6).Text = MyExtensions.ToDecimal(CDbl(row("TotVlrRec")))
                                End If

                                If LVPedidos.Items(idx).ImageIndex <> 1 Then
                                    LVPedidos.Items(idx).ImageIndex = 1
                                End If

                                TotPedidos.NroRecTotais += 1
                            ElseIf Not row.IsNull("UltRqcEnc") Then
                                If LVPedidos.Items(idx).SubItems(6).Text <> MyExtensions.ToDecimal(0) Then
                                    LVPedidos.Items(idx).SubItems(6).Text = MyExtensions.ToDecimal(0)
                                End If

                                If LVPedidos.Items(idx).ImageIndex <> 3 Then
                                    LVPedidos.Items(idx).ImageIndex = 3
                                End If

                                TotPedidos.NroAtendimento += 1
                            Else
                                If LVPedidos.Items(idx).SubItems(6).Text <> MyExtensions.ToDecimal(0) Then
                                    LVPedidos.Items(idx).SubItems(6).Text = MyExtensions.ToDecimal(0)
                                End If

                                If LVPedidos.Items(idx).ImageIndex <> 0 Then
                                    LVPedidos.Items(idx).ImageIndex = 0
                                End If

                                TotPedidos.NroPendentes += 1
                            End If

                            ' -------------------------------------------------------
                            ' 9ª Parte - Actualiza a Prioridade
                            ' -------------------------------------------------------
                            ValueString = LoadString("F1653")

                            If Not row.IsNull("PriPedTrb") Then
                                ' Same priority mapping as in Artigos mode, but the column value
                                ' is compared with 0 to 3 by late binding instead of being
                                ' converted to Integer first.
                                Select Case row("PriPedTrb")
                                    Case 0
                                        ValueString = LoadString("F1651")
                                    Case 1
                                        ValueString = LoadString("F1652")
                                    Case 2
                                        ValueString = LoadString("F1653")
                                    Case 3
                                        ValueString = LoadString("F1667")
                                End Select
                            End If

                            If LVPedidos.Items(idx).SubItems(7).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(7).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 10ª Parte - Actualizar a Ordem de Calibração
                            ' -------------------------------------------------------
                            ValueString = If(Not row.IsNull("CodOrdClb"), row("CodOrdClb"), "")

                            If LVPedidos.Items(idx).SubItems(8).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(8).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 11ª Parte - Actualizar a Rubrica
                            ' -------------------------------------------------------
                            ValueString = If(Not row.IsNull("CodObjeto"), row("CodObjeto"), "")

                            If LVPedidos.Items(idx).SubItems(9).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(9).Text = ValueString
                            End If

                            ' -------------------------------------------------------
                            ' 12ª Parte - Actualiza o Centro de Custo ou Cliente
                            ' -------------------------------------------------------
                            ValueString = ""

                            ' FlgTipEnt picks the text for column 10 with the same 'I' and 'E'
                            ' rule used in Artigos mode.
                            If Not row.IsNull("FlgTipEnt") AndAlso row("FlgTipEnt").ToString.ToUpper = "I" Then
                                ValueString = If(Not row.IsNull("CodCenCst"), row("CodCenCst"), "")
                            ElseIf Not row.IsNull("FlgTipEnt") AndAlso row("FlgTipEnt").ToString.ToUpper = "E" Then
                                ValueString = If(Not row.IsNull("CodCliNte"), row("CodCliNte"), "")
                            End If

                            If LVPedidos.Items(idx).SubItems(10).Text <> ValueString Then
                                LVPedidos.Items(idx).SubItems(10).Text = ValueString
                            End If
                        End If
                    Next
                End If

            Catch ex As Exception
                ' Any exception while walking the rows empties both snapshots, so the removal step
                ' below finds nothing to delete and the list keeps its items. The counters and
                ' labels are still written with whatever was counted before the failure.
                lstNroPedidos.Clear()
                lstPedidos.Clear()
            End Try
        End If

        ' The rows have been applied by this point, and the DataSet is not read again.
        DSPedidos.Clear()

        ' ------------------------------------------------------------------------------
        ' Elimina os Pedidos que estão na listview e não estão na consulta nova 
        ' (Só em modo de Pedidos de Compra)
        ' ------------------------------------------------------------------------------
        If Modulo = "Pedidos" Then
            ' Every vanished request is removed in the same run. If the query returned no rows,
            ' every listed number is still in the snapshot and all of them are removed.
            If lstNroPedidos.Count <> 0 Then
                For Each NroPedido As String In lstNroPedidos
                    If Not BWActualizarPedidos.CancellationPending AndAlso
                        LVPedidos.FindItemWithText(NroPedido, False, 0) IsNot Nothing Then

                        ' The item is looked up again by text because each removal shifts the
                        ' later indexes, so a position found before the loop would not hold.
                        idx = LVPedidos.FindItemWithText(NroPedido, False, 0).Index
                        LVPedidos.Items.RemoveAt(idx)
                    End If
                Next
            End If

            lstNroPedidos.Clear()
        ElseIf Modulo = "Artigos" Then
            ' Pairs still in the snapshot were not returned by the query. Each one removes the
            ' first list item whose text, rebuilt as seven digits from CodIntPedido, and column 2
            ' both match.
            For Each Pedido As PedItems In lstPedidos
                If Not BWActualizarPedidos.CancellationPending Then

                    For Each itmPedido As Windows.Forms.ListViewItem In LVPedidos.Items
                        If itmPedido.Text = Pedido.CodIntPedido.ToString("0000000") And itmPedido.SubItems(2).Text = Pedido.Item Then
                            ' The Exit For stops the enumeration of the item collection right
                            ' after it changes.
                            LVPedidos.Items.Remove(itmPedido)
                            Exit For
                        End If
                    Next

                End If
            Next

            ' Both helper lists are emptied at the end of the run, so the next run starts without
            ' leftover keys.
            lstNroPedAReceber.Clear()
            lstPedidos.Clear()
            ' -------------------------------------------------------
            ' Em Modo de Pedidos para Outros
            ' -------------------------------------------------------
        ElseIf Modulo = "Outros" Then
            For Each Pedido As PedItems In lstPedidos
                If Not BWActualizarPedidos.CancellationPending Then

                    For Each itmPedido As Windows.Forms.ListViewItem In LVPedidos.Items
                        If itmPedido.Text = Pedido.CodIntPedido.ToString("0000000") And itmPedido.SubItems(2).Text = Pedido.Item Then
                            ' Same removal rule for other-type items.
                            LVPedidos.Items.Remove(itmPedido)
                            Exit For
                        End If
                    Next

                End If

            Next

            lstNroPedAReceber.Clear()
            lstPedidos.Clear()
        End If

        ' ------------------------------------------------------------------
        ' Escreve nas Labels Estáticas N = Contagem de Pedidos para Tipo X
        ' ------------------------------------------------------------------
        If Modulo = "Pedidos" Then
            ' Each Pedidos label shows its text plus the count in brackets when non-zero, e.g.
            ' NroPendentes 3 gives the F1668 text followed by " (3)", while 0 gives the text
            ' alone.
            LBPendente.Text = LoadString("F1668") & If(TotPedidos.NroPendentes <> 0, " (" & TotPedidos.NroPendentes & ")", "")
            LBAprovado.Text = LoadString("F1669") & If(TotPedidos.NroAprovados <> 0, " (" & TotPedidos.NroAprovados & ")", "")
            LBRejeitado.Text = LoadString("F1670") & If(TotPedidos.NroRejeitados <> 0, " (" & TotPedidos.NroRejeitados & ")", "")
            LBAtendimento.Text = LoadString("F1671") & If(TotPedidos.NroAtendimento <> 0, " (" & TotPedidos.NroAtendimento & ")", "")
            LBAtendido.Text = LoadString("F1672") & If(TotPedidos.NroAtendidos <> 0, " (" & TotPedidos.NroAtendidos & ")", "")
            LBConcluido.Text = LoadString("F1673") & If(TotPedidos.NroConcluidos <> 0, " (" & TotPedidos.NroConcluidos & ")", "")
        Else
            ' The item modes reuse four labels for other counts: LBAprovado shows NroAtendimento,
            ' LBAtendimento shows NroRecParciais and LBConcluido shows NroRecTotais. LBRejeitado
            ' and LBAtendido are not written here and keep their previous text.
            LBPendente.Text = LoadString("F3202") & If(TotPedidos.NroPendentes <> 0, " (" & TotPedidos.NroPendentes & ")", "")
            LBAprovado.Text = LoadString("F1671") & If(TotPedidos.NroAtendimento <> 0, " (" & TotPedidos.NroAtendimento & ")", "")
            LBAtendimento.Text = LoadString("F3203") & If(TotPedidos.NroRecParciais <> 0, " (" & TotPedidos.NroRecParciais & ")", "")
            LBConcluido.Text = LoadString("F3204") & If(TotPedidos.NroRecTotais <> 0, " (" & TotPedidos.NroRecTotais & ")", "")
        End If

        ' -----------------------------------------------------------------------------
        ' Actualiza Totais de Pedidos na LVPedidos
        ' -----------------------------------------------------------------------------
        With LVPedidos
            If Modulo = "Pedidos" Then
                ' The total is the number of list items, which means requests in Pedidos mode and
                ' item rows in the other two; an empty list blanks the panel.
                SLTotalPedidos.Text = If(.Items.Count <> 0, .Items.Count & " " & LoadString("F3273"), "")
                SLNovosPedidos.Text = If(TotPedidos.NovosPedidos <> 0, TotPedidos.NovosPedidos & " " & LoadString("F3276"), "")
            ElseIf Modulo = "Artigos" Then
                SLTotalPedidos.Text = If(.Items.Count <> 0, .Items.Count & " " & LoadString("F0431"), "")
                SLNovosPedidos.Text = If(TotPedidos.NovosPedidos <> 0, TotPedidos.NovosPedidos & " " & LoadString("F3939"), "")
            ElseIf Modulo = "Outros" Then
                SLTotalPedidos.Text = If(.Items.Count <> 0, .Items.Count & " " & LoadString("F0198"), "")
                ' Other-type rows are never counted as new, so this panel is always blank in that
                ' mode.
                SLNovosPedidos.Text = ""
            End If

            ' Não tirar o foco à listview pois antes estava sempre em focus e em seguida isso deixou de acontecer
            ' a razão não foi ainda descoberta por isso o focus na LVPedidos é aqui colocado novamente
            .Focus()
            .Select()
        End With

        ' -----------------------------------------------------------------------------
        ' Só reajusta a largura das colunas se o utilizador o permitir
        ' -----------------------------------------------------------------------------
        If LVColWidth Then
            ' -------------------------------------------------------
            ' Reajusta a largura das colunas
            ' -------------------------------------------------------
            RedimListView(LVPedidos)
        End If
        End Sub)
    End Sub


#End Region

End Class
