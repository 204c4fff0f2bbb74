' Builds the requests window's list in one of three modes, chosen by Modulo, and fills it from the
' database in the base mode. CarregarListView first swaps which status buttons and menu items are
' shown. It then refills the search-field combo, rebuilds the list columns and sorter, and
' relabels the status legend. Finally it calls that mode's loader, directly when
' CarregamentoPedidos is "Conjunto" and otherwise only when VerificarCondPedidos(True) returns
' True. CarregarPedidos pauses the background refresh and the TPedidos timer, runs one query, and
' turns each row into a list item while counting statuses. It then writes those counts into the
' legend labels and status bar and restarts the timer.
Imports ObsaRen
Imports GalteTra
Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the Modulo values "Pedidos", "Artigos" and "Outros" are handled; any other value leaves
    ''' the form untouched. Each branch shows one group of status buttons with their matching menu
    ''' items and hides the other two groups, so every button toggle must keep its menu-item twin
    ''' when a status is added or removed.
    ''' </summary>
    Public Sub CarregarListView()

        If Modulo = "Pedidos" Then
            Ped.Text = LoadString("F3273")
            PedidosMenuItem.Text = LoadString("F3273")
            PedPendentes.Visible = True
            PedPendentesMenuItem.Visible = True
            PedAprovados.Visible = True
            PedAprovadosMenuItem.Visible = True
            PedRejeitados.Visible = True
            PedRejeitadosMenuItem.Visible = True
            PedAtendimento.Visible = True
            PedAtendimentoMenuItem.Visible = True
            PedAtendidos.Visible = True
            PedAtendidosMenuItem.Visible = True
            PedConcluidos.Visible = True
            PedConcluidosMenuItem.Visible = True
            PedArtPorReceber.Visible = False
            PedArtPorReceberMenuItem.Visible = False
            PedArtAtendimento.Visible = False
            PedArtAtendimentoMenuItem.Visible = False
            PedArtParcial.Visible = False
            PedArtParcialMenuItem.Visible = False
            PedArtTotal.Visible = False
            PedArtTotalMenuItem.Visible = False
            PedOutroPorReceber.Visible = False
            PedOutroPorReceberMenuItem.Visible = False
            PedOutroAtendimento.Visible = False
            PedOutroAtendimentoMenuItem.Visible = False
            PedOutroTotal.Visible = False
            PedOutroTotalMenuItem.Visible = False

            ' The search entries use the same text keys, in the same order, as the first three
            ' list columns, so index 2 makes the third column's field the default search target.
            With ProcurarEm
                .Items.Clear()
                .Items.Add(LoadString("F3182"))
                .Items.Add(LoadString("F0122"))
                .Items.Add(LoadString("F1663"))
                .SelectedIndex = 2
            End With

            With LVPedidos
                ' Clear also drops the previous mode's columns, so the column set is rebuilt from
                ' nothing on every call.
                .Clear()
                .View = View.Details
                .SmallImageList = ImageList
                ' These five columns must match the item text plus four subitems that
                ' CarregarPedidos adds per row; index 3 is the date column.
                .Columns.Add(LoadString("F3182"), 90, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F0122"), 250, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F1663"), 375, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F3183"), 130, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F0095"), 130, HorizontalAlignment.Left)
                ' Sorting starts on column 3, compared as a date rather than text or number,
                ' newest first. Only this mode resets its sorter here; the other two modes keep
                ' whatever state their sorters already hold.
                CSPedidos.SortColumn = 3
                CSPedidos.Data = True
                CSPedidos.Numeric = False
                CSPedidos.Order = SortOrder.Descending
                .ListViewItemSorter = CSPedidos
                .Sort()
                .SetSortIcon(CSPedidos.SortColumn, CType(CSPedidos.Order, ListViewExtensions.SortOrder))
                ' Single selection in this mode, while the other two modes allow several items to
                ' be picked.
                .MultiSelect = False
            End With

            ' The legend picture boxes and labels are shared by all three modes, so each branch
            ' reassigns images and texts and shows or hides the rejected and attended entries.
            PBAprovado.Image = My.Resources.OTVerde
            PBAtendimento.Image = My.Resources.OTEmCurso
            PBConcluido.Image = My.Resources.OTTerminada
            PBRejeitado.Visible = True
            LBRejeitado.Visible = True
            PBAtendido.Visible = True
            LBAtendido.Visible = True
            ' These are the bare legend texts; CarregarPedidos later rewrites the same labels with
            ' a count appended.
            LBPendente.Text = LoadString("F1668")
            LBAprovado.Text = LoadString("F1669")
            LBRejeitado.Text = LoadString("F1670")
            LBAtendimento.Text = LoadString("F1671")
            LBAtendido.Text = LoadString("F1672")
            LBConcluido.Text = LoadString("F1673")

            ' In "Conjunto" loading the rows are fetched at once; otherwise
            ' VerificarCondPedidos(True) decides, and on False the list is left with its columns
            ' but no rows.
            If CarregamentoPedidos = "Conjunto" Then
                CarregarPedidos()
                Exit Sub
            End If

            If VerificarCondPedidos(True) Then CarregarPedidos()

        ElseIf Modulo = "Artigos" Then
            Ped.Text = LoadString("F0431")
            PedidosMenuItem.Text = LoadString("F0431")
            PedPendentes.Visible = False
            PedPendentesMenuItem.Visible = False
            PedAprovados.Visible = False
            PedAprovadosMenuItem.Visible = False
            PedRejeitados.Visible = False
            PedRejeitadosMenuItem.Visible = False
            PedAtendimento.Visible = False
            PedAtendimentoMenuItem.Visible = False
            PedAtendidos.Visible = False
            PedAtendidosMenuItem.Visible = False
            PedConcluidos.Visible = False
            PedConcluidosMenuItem.Visible = False
            PedArtPorReceber.Visible = True
            PedArtPorReceberMenuItem.Visible = True
            PedArtAtendimento.Visible = True
            PedArtAtendimentoMenuItem.Visible = True
            PedArtParcial.Visible = True
            PedArtParcialMenuItem.Visible = True
            PedArtTotal.Visible = True
            PedArtTotalMenuItem.Visible = True
            PedOutroPorReceber.Visible = False
            PedOutroPorReceberMenuItem.Visible = False
            PedOutroAtendimento.Visible = False
            PedOutroAtendimentoMenuItem.Visible = False
            PedOutroTotal.Visible = False
            PedOutroTotalMenuItem.Visible = False

            With ProcurarEm
                .Items.Clear()
                .Items.Add(LoadString("F3944"))
                .Items.Add(LoadString("F0045"))
                .Items.Add(LoadString("F3945"))
                .Items.Add(LoadString("F3946"))
                .Items.Add(LoadString("F1943"))
                .Items.Add(LoadString("F0050"))
                ' This product check swaps one search entry, and the identical check at the
                ' columns swaps the matching column, so the combo and the columns keep the same
                ' keys in the same order.
                If Produto = "AWW" Or Produto = "AWWE" Then
                    .Items.Add(LoadString("F0617"))
                Else
                    .Items.Add(LoadString("F0051"))
                End If
                .Items.Add(LoadString("F0105"))
                ' Index 1 is the entry whose text key matches the fourth column, which becomes the
                ' default search field.
                .SelectedIndex = 1
            End With

            With LVPedidos
                .Clear()
                .View = View.Details
                .SmallImageList = ImageList
                ' Sixteen columns in all, counting the one chosen by the product branch; three of
                ' them hold right-aligned values.
                .Columns.Add(LoadString("F3944"), 70, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F3282"), 110, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F0102"), 35, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F0045"), 55, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F0137"), 55, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F3945"), 55, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F3607"), 55, HorizontalAlignment.Right)
                .Columns.Add(LoadString("F2725"), 55, HorizontalAlignment.Right)
                .Columns.Add(LoadString("F3946"), 55, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F2726"), 55, HorizontalAlignment.Right)
                .Columns.Add(LoadString("F0166"), 35, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F0928"), 80, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F1943"), 65, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F0050"), 65, HorizontalAlignment.Left)
                If Produto = "AWW" Or Produto = "AWWE" Then
                    .Columns.Add(LoadString("F0617"), 65, HorizontalAlignment.Left)
                Else
                    .Columns.Add(LoadString("F0051"), 65, HorizontalAlignment.Left)
                End If
                .Columns.Add(LoadString("F0105"), 65, HorizontalAlignment.Left)
                ' The sorter is attached unchanged, so its column and direction carry over from
                ' earlier use, and SetSortIcon shows that stored state on the header.
                .ListViewItemSorter = CSPedidosArtigos
                .Sort()
                .SetSortIcon(CSPedidosArtigos.SortColumn, CType(CSPedidosArtigos.Order, ListViewExtensions.SortOrder))
                .MultiSelect = True
            End With

            ' Same picture boxes as the base mode but with other images; the rejected and attended
            ' entries are hidden, leaving four legend states.
            PBAprovado.Image = My.Resources.OTEmCurso
            PBAtendimento.Image = My.Resources.OTAmarela
            PBConcluido.Image = My.Resources.OTVerde
            PBRejeitado.Visible = False
            LBRejeitado.Visible = False
            PBAtendido.Visible = False
            LBAtendido.Visible = False
            LBPendente.Text = LoadString("F3202")
            LBAprovado.Text = LoadString("F1671")
            LBAtendimento.Text = LoadString("F3203")
            LBConcluido.Text = LoadString("F3204")

            ' Same load rule as the base mode, but rows come from CarregarPedidosArtigos.
            If CarregamentoPedidos = "Conjunto" Then
                CarregarPedidosArtigos()
                Exit Sub
            End If

            If VerificarCondPedidos(True) Then CarregarPedidosArtigos()

        ElseIf Modulo = "Outros" Then
            Ped.Text = LoadString("F0674")
            PedidosMenuItem.Text = LoadString("F0674")
            PedPendentes.Visible = False
            PedPendentesMenuItem.Visible = False
            PedAprovados.Visible = False
            PedAprovadosMenuItem.Visible = False
            PedRejeitados.Visible = False
            PedRejeitadosMenuItem.Visible = False
            PedAtendimento.Visible = False
            PedAtendimentoMenuItem.Visible = False
            PedAtendidos.Visible = False
            PedAtendidosMenuItem.Visible = False
            PedConcluidos.Visible = False
            PedConcluidosMenuItem.Visible = False
            PedArtPorReceber.Visible = False
            PedArtPorReceberMenuItem.Visible = False
            PedArtAtendimento.Visible = False
            PedArtAtendimentoMenuItem.Visible = False
            PedArtParcial.Visible = False
            PedArtParcialMenuItem.Visible = False
            PedArtTotal.Visible = False
            PedArtTotalMenuItem.Visible = False
            PedOutroPorReceber.Visible = True
            PedOutroPorReceberMenuItem.Visible = True
            PedOutroAtendimento.Visible = True
            PedOutroAtendimentoMenuItem.Visible = True
            PedOutroTotal.Visible = True
            PedOutroTotalMenuItem.Visible = True

            ' Six search entries, keyed like the columns below; index 1 picks the entry sharing
            ' its key with the fourth column.
            With ProcurarEm
                .Items.Clear()
                .Items.Add(LoadString("F3182"))
                .Items.Add(LoadString("F0137"))
                .Items.Add(LoadString("F3946"))
                .Items.Add(LoadString("F0050"))
                If Produto = "AWW" Or Produto = "AWWE" Then
                    .Items.Add(LoadString("F0617"))
                Else
                    .Items.Add(LoadString("F0051"))
                End If
                .Items.Add(LoadString("F0105"))
                .SelectedIndex = 1
            End With

            With LVPedidos
                .Clear()
                .View = View.Details
                .SmallImageList = ImageList
                ' Eleven columns in all, counting the one chosen by the product branch.
                .Columns.Add(LoadString("F3182"), 80, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F3183"), 110, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F0102"), 55, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F0137"), 140, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F2727"), 80, HorizontalAlignment.Right)
                .Columns.Add(LoadString("F3946"), 80, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F2728"), 80, HorizontalAlignment.Right)
                .Columns.Add(LoadString("F0928"), 110, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F0050"), 80, HorizontalAlignment.Left)
                If Produto = "AWW" Or Produto = "AWWE" Then
                    .Columns.Add(LoadString("F0617"), 80, HorizontalAlignment.Left)
                Else
                    .Columns.Add(LoadString("F0051"), 80, HorizontalAlignment.Left)
                End If
                .Columns.Add(LoadString("F0105"), 80, HorizontalAlignment.Left)
                ' As in the "Artigos" mode, the stored sorter state is reused rather than reset.
                .ListViewItemSorter = CSPedidosOutros
                .Sort()
                .SetSortIcon(CSPedidosOutros.SortColumn, CType(CSPedidosOutros.Order, ListViewExtensions.SortOrder))
                .MultiSelect = True
            End With

            ' Legend setup here is identical to the "Artigos" mode.
            PBAprovado.Image = My.Resources.OTEmCurso
            PBAtendimento.Image = My.Resources.OTAmarela
            PBConcluido.Image = My.Resources.OTVerde
            PBRejeitado.Visible = False
            LBRejeitado.Visible = False
            PBAtendido.Visible = False
            LBAtendido.Visible = False
            LBPendente.Text = LoadString("F3202")
            LBAprovado.Text = LoadString("F1671")
            LBAtendimento.Text = LoadString("F3203")
            LBConcluido.Text = LoadString("F3204")

            ' Loads through CarregarPedidosOutros under the same "Conjunto" rule.
            If CarregamentoPedidos = "Conjunto" Then
                CarregarPedidosOutros()
                Exit Sub
            End If

            If VerificarCondPedidos(True) Then CarregarPedidosOutros()

        End If

    End Sub

    ''' <summary>
    ''' Reloads the base-mode list from one query built from CondPedidos and CondLoginEntidade,
    ''' counting each status into TotPedidos. When CondPedidos is empty no query runs, so the list
    ''' and status bar end empty and the legend shows its bare texts. The refresh timer stays
    ''' stopped for the whole run and is restarted at the end.
    ''' </summary>
    Public Sub CarregarPedidos()

        Dim Comando As String = String.Empty
        Dim ListViewItemArray As New List(Of ListViewItem)
        Dim SubitemTxt As String = String.Empty

        Cursor = Cursors.WaitCursor

        ' Para forçar o cancelamento caso o Timer do Refresh esteja em execução
        ' Caso esteja em execução será cancelado os dois e será reiniciado o Timer
        ' no fim da Rotina

        If ActualizarPedidos Then
            ' CancelAsync only requests a stop; the loop ends only once ActualizarPedidos turns
            ' False, and DoEvents keeps queued events being handled while waiting.
            BWActualizarPedidos.CancelAsync()
            While ActualizarPedidos
                Cursor = Cursors.WaitCursor
                Application.DoEvents()
            End While
        End If

        ' Stopping TPedidos keeps a timer tick from starting another refresh while the list is
        ' rebuilt; it is started again at the end of this method.
        TPedidos.Stop()

        With LVPedidos
            .Items.Clear()
            ' With no sorter attached, adding the items triggers no sorting; the sorter is
            ' reattached and applied once all rows are in.
            .ListViewItemSorter = Nothing
        End With

        SLTotalPedidos.Text = ""
        SLNovosPedidos.Text = ""

        ' Lets the cleared list and empty status bar repaint before the query runs.
        Application.DoEvents()

        ' Counters restart at zero so the legend and status bar reflect only this load.
        With TotPedidos
            .NovosPedidos = 0
            .NroPendentes = 0
            .NroAprovados = 0
            .NroRejeitados = 0
            .NroAtendimento = 0
            .NroAtendidos = 0
            .NroConcluidos = 0
        End With

        If CondPedidos <> "" Then

            ' The join to ItReqCompra can return one row per item of a request; since no item
            ' column is selected, DISTINCT folds those back into one row per request. CondPedidos
            ' and CondLoginEntidade are appended right after the FROM clause, so together they
            ' must supply the filter clause and end where an "AND" condition can follow.
            Comando = "SELECT DISTINCT(ReqCompra.UltReqCmp), ReqCompra.NroReqCmp, ReqCompra.CodFunCnr, Funcionario.NomFunCnr, " &
                      "ReqCompra.DscPedTrb, ReqCompra.DatNcsPed, ReqCompra.StaPedTrb, ReqCompra.FlgNovoPt, ReqCompra.FlgBakMsg " &
                      "FROM ((ReqCompra LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN ItReqCompra ON ReqCompra.UltReqCmp = ItReqCompra.UltReqCmp) " & CondPedidos & CondLoginEntidade

            Using Ds = BDSelect(Comando)

                ' Tables.Count acts as a Boolean here, so any nonzero table count proceeds.
                If Ds.Tables.Count Then

                    Try
                        For Each Dr As DataRow In Ds.Tables(0).Rows

                            ' Tag holds the request key from UltReqCmp, or -1 when that column is
                            ' null.
                            Dim Item As New ListViewItem With {.Tag = If(Not Dr.IsNull("UltReqCmp"), Dr("UltReqCmp"), -1)}
                            With Item
                                ' The number is padded to seven digits, so 42 shows as "0000042";
                                ' a null or non-numeric value leaves the text empty.
                                .Text = If(Not Dr.IsNull("NroReqCmp") AndAlso IsNumeric(Dr("NroReqCmp")), CInt(Dr("NroReqCmp")).ToString("0000000"), "")
                                SubitemTxt = ""
                                ' Gives "code - name", just the code when the name is null or
                                ' empty, and an empty cell when the code is null or empty.
                                If Not Dr.IsNull("CodFunCnr") AndAlso Dr("CodFunCnr") <> "" Then SubitemTxt = Dr("CodFunCnr") & If(Not Dr.IsNull("NomFunCnr") AndAlso Dr("NomFunCnr") <> "", (" - ") & Dr("NomFunCnr"), "")
                                .SubItems.Add(SubitemTxt)
                                .SubItems.Add(If(Not Dr.IsNull("DscPedTrb"), Dr("DscPedTrb"), ""))
                                ' The date uses the configured DateFormat followed by hours and
                                ' minutes in 24-hour form.
                                .SubItems.Add(If(Not Dr.IsNull("DatNcsPed"), CDate(Dr("DatNcsPed")).ToString(DateFormat & " HH:mm"), ""))
                                SubitemTxt = ""
                                If Not Dr.IsNull("StaPedTrb") Then
                                    ' The status letter is upper-cased first, so "p" and "P" match
                                    ' alike. Each of the six letters sets the legend text for that
                                    ' state, an image index from 0 to 5 and its counter; an
                                    ' unknown letter or a null status gives an empty cell, no
                                    ' image and no count.
                                    Select Case Dr("StaPedTrb").ToString.ToUpper
                                        Case "P"
                                            SubitemTxt = LoadString("F1668")
                                            .ImageIndex = 0
                                            TotPedidos.NroPendentes += 1
                                        Case "A"
                                            SubitemTxt = LoadString("F1669")
                                            .ImageIndex = 1
                                            TotPedidos.NroAprovados += 1
                                        Case "N"
                                            SubitemTxt = LoadString("F1670")
                                            ' Letters N, T and H also draw the row in gray.
                                            .ForeColor = Drawing.Color.Gray
                                            .ImageIndex = 2
                                            TotPedidos.NroRejeitados += 1
                                        Case "E"
                                            SubitemTxt = LoadString("F1671")
                                            .ImageIndex = 3
                                            TotPedidos.NroAtendimento += 1
                                        Case "T"
                                            SubitemTxt = LoadString("F1672")
                                            .ForeColor = Drawing.Color.Gray
                                            .ImageIndex = 4
                                            TotPedidos.NroAtendidos += 1
                                        Case "H"
                                            SubitemTxt = LoadString("F1673")
                                            .ForeColor = Drawing.Color.Gray
                                            .ImageIndex = 5
                                            TotPedidos.NroConcluidos += 1
                                    End Select
                                End If
                                .SubItems.Add(SubitemTxt)
                                ' ElseIf means a row with both flags set still counts once as new;
                                ' either flag alone makes the row bold.
                                If Not Dr.IsNull("FlgNovoPt") AndAlso Dr("FlgNovoPt") Then
                                    TotPedidos.NovosPedidos += 1
                                    .Font = New Drawing.Font(LVPedidos.Font, FontStyle.Bold)
                                ElseIf Not Dr.IsNull("FlgBakMsg") AndAlso Dr("FlgBakMsg") Then
                                    TotPedidos.NovosPedidos += 1
                                    .Font = New Drawing.Font(LVPedidos.Font, FontStyle.Bold)
                                End If
                                ' Items are collected first and added with one AddRange after the
                                ' loop, which avoids adding rows one at a time.
                                ListViewItemArray.Add(Item)
                            End With
                        Next
                        LVPedidos.Items.AddRange(ListViewItemArray.ToArray)

                    Catch myerror As Exception
                        ' If any row throws, the message is shown in the Erro dialog and AddRange
                        ' is skipped, so the list stays empty while the counters keep the rows
                        ' counted before the failure.
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = myerror.Message
                            .ShowDialog()
                        End With
                    End Try

                End If
                Ds.Clear()

                ' The same query is narrowed to rows whose FlgNovoPt is set, written as True for
                ' JET and 1 for SQL; any other MotorBD passes the query on unfiltered. The added
                ' text starts with "AND" and no leading space, so the conditions before it must
                ' end with a space.
                If MotorBD = "JET" Then
                    Comando &= "AND ReqCompra.FlgNovoPt = True"
                ElseIf MotorBD = "SQL" Then
                    Comando &= "AND ReqCompra.FlgNovoPt = 1"
                End If

                ' CarregarListaPedidos receives the query text, not the rows already read here.
                CarregarListaPedidos(Comando)

            End Using

        End If

        ' Each count acts as a Boolean, so zero leaves the bare text, while 3 pending requests
        ' give the text followed by " (3)".
        LBPendente.Text = LoadString("F1668") & If(TotPedidos.NroPendentes, " (" & CStr(TotPedidos.NroPendentes) & ")", "")
        LBAprovado.Text = LoadString("F1669") & If(TotPedidos.NroAprovados, " (" & CStr(TotPedidos.NroAprovados) & ")", "")
        LBRejeitado.Text = LoadString("F1670") & If(TotPedidos.NroRejeitados, " (" & CStr(TotPedidos.NroRejeitados) & ")", "")
        LBAtendimento.Text = LoadString("F1671") & If(TotPedidos.NroAtendimento, " (" & CStr(TotPedidos.NroAtendimento) & ")", "")
        LBAtendido.Text = LoadString("F1672") & If(TotPedidos.NroAtendidos, " (" & CStr(TotPedidos.NroAtendidos) & ")", "")
        LBConcluido.Text = LoadString("F1673") & If(TotPedidos.NroConcluidos, " (" & CStr(TotPedidos.NroConcluidos) & ")", "")

        With LVPedidos
            ' The items were added unsorted, so attaching CSPedidos and sorting once orders them
            ' by its current column and direction.
            .ListViewItemSorter = CSPedidos
            .Sort() ' Caso venha da alteração de estado mantém a ordenação inicial
            If .Items.Count Then
                ' When NovoPedNotifier is set, FindItemWithText does a prefix search, and if
                ' nothing matches no item is selected; the first row is picked only when
                ' NovoPedNotifier is empty.
                If Not String.IsNullOrEmpty(NovoPedNotifier) Then
                    Dim LvItem As ListViewItem = LVPedidos.FindItemWithText(NovoPedNotifier)
                    If Not LvItem Is Nothing Then
                        LvItem.Selected = True
                        LvItem.Focused = True
                        LvItem.EnsureVisible()
                    End If
                Else
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If
            End If
            ' Twelve items show as "12 " plus the label text; each status-bar field stays empty
            ' when its count is zero.
            SLTotalPedidos.Text = If(.Items.Count, .Items.Count & " " & LoadString("F3273"), "")
            SLNovosPedidos.Text = If(TotPedidos.NovosPedidos, TotPedidos.NovosPedidos & " " & LoadString("F3276"), "")
            .Focus()
            .Select()
        End With

        ' Columns are resized only after all rows are in, and the timer stopped at the start is
        ' restarted just below.
        RedimListView(LVPedidos)
        LVColWidth = True

        TPedidos.Start()
        Cursor = Cursors.Default

    End Sub

End Class
