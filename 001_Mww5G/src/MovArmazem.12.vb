' Consolidates warehouse stock entries selected in LVMovimentos. ConsolidarEntrada works on whole
' entries, where each list item Tag holds an UltEntrda id. ConsolidarEntradaArtigo works on single
' entry lines, where each Tag holds an UltMovMto id. Both build a comma-separated id list from the
' selection and run validation queries; any failure highlights the offending item, shows a warning
' and sets Cancelar, which skips every later stage. After a Yes confirmation they set FlgCnsLid
' via Funções.BDActualizar, recalculate article balances, create lot movements, refresh
' supplier/warehouse and reception/order data, then grey out or remove the processed items.
#Region "Imports"

Imports System.Data
Imports System.Linq

#End Region

Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

#Region "Rotinas"

    ''' <summary>
    ''' Validates the selected entries in three passes, each run only if the earlier ones raised no
    ''' warning, then consolidates them. The passes check that the entry is not already
    ''' consolidated, that it has type 'E' movement lines, and that each line's article is active
    ''' and has a lot when it needs one.
    ''' </summary>
    Public Sub ConsolidarEntrada()

        ' Holds one MovEntrada per valid movement line found in the third pass. Only these lines
        ' get balance and lot processing after the update.
        Dim ListaMovimentos As New List(Of MovEntrada)

        ' Comma-separated UltEntrda ids of the selection, reused in every IN clause of this
        ' routine.
        Dim Movimentos As String = String.Empty
        ' First holds the engine-specific FlgCnsLid filter, then the full movement query that
        ' embeds it.
        Dim Where As String = String.Empty
        ' Once True, every later stage is skipped, but the focus and cleanup at the end still run.
        Dim Cancelar As Boolean = False

        ' Selected items with Tags 12, 15 and 20 give "12, 15, 20".
        For Each Item As ListViewItem In LVMovimentos.SelectedItems
            Movimentos &= If(Movimentos = "", "", ", ") & _
                CInt(Item.Tag)
        Next Item

        'verificar de os movimentos já foram consolidados
        '----------------------------------------------------------------
        Using dSet As DataSet = Funções.BDSelect("SELECT UltEntrda, FlgCnsLid FROM Entradas " & _
                                                 "WHERE UltEntrda IN (" & Movimentos & ")")
            ' Tables.Count is used as a Boolean here, so any non-zero count means the select
            ' returned a table to read.
            If dSet.Tables.Count Then
                Try
                    For Each DR As DataRow In dSet.Tables(0).Rows
                        ' Only rows with both columns set and FlgCnsLid True block consolidation.
                        ' After the first block, Not Cancelar makes the remaining rows pass
                        ' without further warnings.
                        If Not Cancelar AndAlso _
                                Not DR.IsNull("UltEntrda") AndAlso _
                                Not DR.IsNull("FlgCnsLid") AndAlso _
                                DR.Item("FlgCnsLid") Then

                            ' Maps the database row back to its list item by comparing the Tag
                            ' with UltEntrda. If no selected item matches, Item is Nothing, and
                            ' the row neither warns nor cancels.
                            Dim Item As ListViewItem = (From IT As ListViewItem In LVMovimentos.SelectedItems
                                                        Where CInt(IT.Tag) = CInt(DR.Item("UltEntrda"))).FirstOrDefault

                            If Item IsNot Nothing Then
                                'não é possivel consolidar uma entrada já consolidada
                                '----------------------------------------------------------------
                                MsgBox(Funções.LoadString("F1991") & Environment.NewLine & Environment.NewLine & " - " & _
                                       Item.Text & " - " & Item.SubItems.Item(4).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                                ' Replaces the selection with the offending item alone so the user
                                ' sees which entry blocked the run. Cancelar guarantees no later
                                ' stage reads this reduced selection.
                                LVMovimentos.SelectedItems.Clear()
                                Item.Selected = True
                                Item.Focused = True
                                Item.EnsureVisible()

                                Cancelar = True
                            End If
                        End If
                    Next DR
                Catch ex As Exception
                End Try
            End If
            dSet.Clear()
        End Using

        ' Second pass: every selected entry must appear in at least one Movimentos row with
        ' CodMovMto 'E'.
        If Not Cancelar Then
            'verificar a operação de entrada associada está inactiva
            '----------------------------------------------------------------
            Using dSet As DataSet = Funções.BDSelect("SELECT UltEntrda FROM Movimentos " & _
                                                     "WHERE CodMovMto = 'E' AND UltEntrda IN (" & Movimentos & ")")
                If dSet.Tables.Count Then
                    Try
                        For Each Item As ListViewItem In LVMovimentos.SelectedItems
                            ' DataTable.Select with a filter such as "UltEntrda = 12" returns the
                            ' matching rows. Zero rows means the entry has no 'E' movement. This
                            ' check has no per-item Cancelar guard.
                            If dSet.Tables(0).Select("UltEntrda = " & Item.Tag).Length = 0 Then
                                'não é possivel consolidar uma entrada que não está associada a um regsito de Movimentos 
                                '----------------------------------------------------------------
                                MsgBox(Funções.LoadString("F2062") & Environment.NewLine & Environment.NewLine & " - " & _
                                       Item.Text & " - " & Item.SubItems.Item(4).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                                LVMovimentos.SelectedItems.Clear()
                                Item.Selected = True
                                Item.Focused = True
                                Item.EnsureVisible()

                                Cancelar = True
                            End If
                        Next Item
                    Catch ex As Exception
                    End Try
                End If
                dSet.Clear()
            End Using
        End If

        ' Third pass: reads the not-yet-consolidated 'E' movement lines of the selected entries
        ' together with their article flags.
        If Not Cancelar Then
            'a entrada já foi anteriormente consolidada
            If Propriedades.MotorBD = "JET" Then
                Where = "AND (Movimentos.FlgCnsLid IS NULL OR Movimentos.FlgCnsLid = False)"
            ElseIf Propriedades.MotorBD = "SQL" Then
                Where = "AND (Movimentos.FlgCnsLid IS NULL OR Movimentos.FlgCnsLid = 0)"
            End If

            'obter dados geral do movimento de entrada
            '----------------------------------------------------------------
            Where = "SELECT Movimentos.UltEntrda, Movimentos.UltMovMto, Movimentos.CodArtigo, " & _
                      "Artigos.FlgArtIna, Artigos.FlgArtLot, Movimentos.CodLotArt " & _
                    "FROM (Movimentos " & _
                        "LEFT JOIN Artigos " & _
                        "ON Movimentos.CodArtigo = Artigos.CodArtigo AND " & _
                            "Movimentos.CodArmaze = Artigos.CodArmaze) " & _
                    "WHERE Movimentos.CodMovMto = 'E' AND " & _
                        "Movimentos.UltEntrda IN (" & Movimentos & ") " & Where

            Using dSet As DataSet = Funções.BDSelect(Where)
                ' Same table-presence test as the first pass.
                If dSet.Tables.Count Then
                    Try
                        For Each DR As DataRow In dSet.Tables(0).Rows
                            ' Lines with a missing id or an empty article code are neither
                            ' validated nor added to ListaMovimentos. The later update's condition
                            ' still covers them, since it filters by UltEntrda alone.
                            If Not Cancelar AndAlso _
                                Not DR.IsNull("UltEntrda") AndAlso _
                                Not DR.IsNull("UltMovMto") AndAlso _
                                Not DR.IsNull("CodArtigo") AndAlso _
                                DR.Item("CodArtigo") <> "" Then

                                ' Item lookup as in the first pass; a Nothing result means an
                                ' inactive or lot failure on this row is not reported and does not
                                ' cancel.
                                Dim Item As ListViewItem = (From IT As ListViewItem In LVMovimentos.SelectedItems
                                                            Where CInt(IT.Tag) = CInt(DR.Item("UltEntrda"))).FirstOrDefault

                                ' A NULL FlgArtIna, as with an article missing from Artigos, is
                                ' treated as active.
                                If Not DR.IsNull("FlgArtIna") AndAlso DR.Item("FlgArtIna") Then
                                    If Item IsNot Nothing Then
                                        'não é possivel consolidar uma entrada de um artigo inactivo
                                        '----------------------------------------------------------------
                                        MsgBox(Funções.LoadString("F3065") & Environment.NewLine & Environment.NewLine & " - " & _
                                               Item.Text & " - " & Item.SubItems.Item(4).Text & " (" & DR.Item("CodArtigo") & ")", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                                        LVMovimentos.SelectedItems.Clear()
                                        Item.Selected = True
                                        Item.Focused = True
                                        Item.EnsureVisible()

                                        Cancelar = True
                                    End If
                                Else
                                    ' Lotes falls back to False when the article row is missing,
                                    ' so such lines skip the lot check and the lot movement.
                                    Dim Mov As New MovEntrada With {.CodIntMovimento = CInt(DR.Item("UltMovMto")),
                                                                    .CodArtigo = CStr(DR.Item("CodArtigo")),
                                                                    .Lotes = If(Not DR.IsNull("FlgArtLot"), DR.Item("FlgArtLot"), False)}

                                    If Mov.Lotes Then
                                        ' A lot-tracked line needs a non-empty CodLotArt; NULL and
                                        ' "" both block.
                                        If DR.IsNull("CodLotArt") OrElse DR.Item("CodLotArt") = "" Then
                                            If Item IsNot Nothing Then
                                                'não é possivel consolidar uma entrada de um artigo sem numero de lote
                                                '----------------------------------------------------------------
                                                MsgBox(Funções.LoadString("F3391") & Environment.NewLine & Environment.NewLine & " - " & _
                                                       Item.Text & " - " & Item.SubItems.Item(4).Text & " (" & DR.Item("CodArtigo") & ")", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                                                LVMovimentos.SelectedItems.Clear()
                                                Item.Selected = True
                                                Item.Focused = True
                                                Item.EnsureVisible()

                                                Cancelar = True
                                            End If
                                        End If
                                    End If

                                    ' Only lines reached before any cancellation are kept. The
                                    ' list is not used once Cancelar is set.
                                    If Not Cancelar Then ListaMovimentos.Add(Mov)
                                End If
                            End If
                        Next DR
                    Catch ex As Exception
                    End Try
                End If
                dSet.Clear()
            End Using
        End If

        ' DefaultButton2 makes No the default answer, so pressing Enter does not consolidate.
        If Not Cancelar Then
            'consolidar o movimento
            '----------------------------------------------------------------
            If MsgBox(Funções.LoadString("F5314"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _
                Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                ' Shows the wait cursor and disables both consolidation triggers, and DoEvents
                ' lets the form repaint before the database work starts.
                Me.Cursor = Cursors.WaitCursor
                Consolidar.Enabled = False
                ConsolidarMenuItem.Enabled = False
                Application.DoEvents()

                ' A one-element parameter array that sets FlgCnsLid to True. The same array is
                ' reused for the Entradas update.
                Dim Param(0) As ObsaRen.Functions.Param
                Param(0).Campo = "FlgCnsLid" : Param(0).Tipo = DbType.Boolean : Param(0).Valor = True

                ' Movimentos are flagged first. Balance and lot processing run only if this update
                ' reports success.
                Dim MovimentosActualizados As Boolean = Funções.BDActualizar("Movimentos", Param, "UltEntrda IN (" & Movimentos & ")")
                If MovimentosActualizados Then
                    ' ConsolidarArtigo and then ActualizarSaldoArtigo run once per line, so an
                    ' article on two lines is processed twice. Both receive the warehouse held in
                    ' Armazem.Tag.
                    For Each Mov As MovEntrada In ListaMovimentos
                        'obter o saldo actual
                        '----------------------------------------------------------------
                        Funções.ConsolidarArtigo(Armazem.Tag, Mov.CodArtigo)

                        Main.ActualizarSaldoArtigo(Armazem.Tag, Mov.CodArtigo)

                        'actualizar o controlo de lotes
                        '----------------------------------------------------------------
                        If Mov.Lotes Then
                            ' Lot movements are created per movement id, only for lot-tracked
                            ' articles.
                            Funções.CriarMovimentoLote(Mov.CodIntMovimento)
                        End If
                    Next
                End If

                'marcar a entrada como consolidada
                '----------------------------------------------------------------
                If MovimentosActualizados AndAlso Funções.BDActualizar("Entradas", Param, "UltEntrda IN (" & Movimentos & ")") Then
                    ' Reached only when both the Movimentos and Entradas updates returned True.
                    ' Supplier/warehouse data is then refreshed once per selected entry id.
                    For Each Item As ListViewItem In LVMovimentos.SelectedItems
                        'actualizar o controlo de preços e disponibilidade de artigos por fornecedor/armazem
                        '----------------------------------------------------------------
                        Funções.ActualizarArtigoFornecedorArmazem(CInt(Item.Tag), Armazem.Tag)
                    Next

                    'actualizar o estado das recepções e encomendas
                    '----------------------------------------------------------------
                    Using dSet As DataSet = Funções.BDSelect("SELECT UltRqcEnc FROM EntradasEnc " & _
                                                             "WHERE UltEntrda IN (" & Movimentos & ") " & _
                                                             "GROUP BY UltRqcEnc")
                        ' The GROUP BY in the query above yields each UltRqcEnc once, so a
                        ' reception linked to several selected entries is updated a single time.
                        If dSet.Tables.Count Then
                            Try
                                For Each DR As DataRow In dSet.Tables(0).Rows
                                    ' Each reception is updated with the current user's employee
                                    ' code before its order is updated.
                                    If Not DR.IsNull("UltRqcEnc") Then
                                        'actualizar o estado da(s) recepcão(ões)
                                        '----------------------------------------------------------------
                                        Encomendas.ActualizarRecepcaoEncomenda(DR.Item("UltRqcEnc"), Principal.Utilizador.CodFuncionario)

                                        'actualizar o estado da(s) encomenda(s)
                                        '----------------------------------------------------------------
                                        Main.ActualizarEncomenda(DR.Item("UltRqcEnc"))
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                        dSet.Clear()
                    End Using

                    ' RegConsolidado chooses the display: True keeps the items, greyed and with
                    ' image index 1; False removes them from the list.
                    For Each ITEM As ListViewItem In LVMovimentos.SelectedItems
                        If RegConsolidado Then
                            ITEM.ForeColor = Color.Gray
                            ITEM.ImageIndex = 1

                        Else
                            LVMovimentos.Items.Remove(ITEM)

                        End If
                    Next
                    ' A count of zero converts to False, which leaves the label empty when the
                    ' list is empty.
                    StatusMov.Text = If(LVMovimentos.Items.Count, _
                        LVMovimentos.Items.Count & " " & Funções.LoadString("F1971"), "")
                    ' ItensPorConsolidar is called twice: once as the test, once for the text.
                    StatusMovPorConsolidar.Text = If(ItensPorConsolidar(), _
                    ItensPorConsolidar() & " " & Funções.LoadString("F1990"), "")
                End If

                ' Cursor and triggers are restored whether or not the updates succeeded.
                Me.Cursor = Cursors.Default
                Consolidar.Enabled = True
                ConsolidarMenuItem.Enabled = True
            End If
        End If

        ' Every path returns focus to the list here, including a cancellation or a No answer.
        LVMovimentos.Select()
        LVMovimentos.Focus()

        ' Empties the per-call list of collected lines.
        ListaMovimentos.Clear()
    End Sub

    ''' <summary>
    ''' Line-level counterpart of ConsolidarEntrada: Tags hold UltMovMto ids, and a single query
    ''' checks consolidated, inactive and lot state per line. There is no 'E' type filter. Each line
    ''' must carry its UltEntrda so the entries touched can be refreshed afterwards.
    ''' </summary>
    Public Sub ConsolidarEntradaArtigo()

        ' Collects valid lines with both their movement id and their entry id.
        Dim ListaMovimentos As New List(Of MovEntrada)

        ' First holds the selected UltMovMto ids; after the update it is rebuilt with distinct
        ' entry ids.
        Dim Movimentos As String = String.Empty
        Dim Where As String = String.Empty
        ' Same role as in ConsolidarEntrada: once True, every later stage is skipped.
        Dim Cancelar As Boolean = False

        For Each Item As ListViewItem In LVMovimentos.SelectedItems
            Movimentos &= If(Movimentos = "", "", ", ") & _
                CInt(Item.Tag)
        Next Item

        'a entrada já foi anteriormente consolidada
        '----------------------------------------------------------------
        Where = "SELECT Movimentos.UltMovMto, Movimentos.UltEntrda, Movimentos.CodArtigo, Movimentos.FlgCnsLid, " & _
                  "Artigos.FlgArtIna, Artigos.FlgArtLot, Movimentos.CodLotArt " & _
                "FROM (Movimentos " & _
                    "LEFT JOIN Artigos " & _
                    "ON Movimentos.CodArtigo = Artigos.CodArtigo AND " & _
                        "Movimentos.CodArmaze = Artigos.CodArmaze) " & _
                "WHERE Movimentos.UltMovMto IN (" & Movimentos & ")"

        ' Consolidated lines are not filtered out in SQL, so they can be reported by FlgCnsLid
        ' below. No engine-specific literal is needed.
        Using dSet As DataSet = Funções.BDSelect(Where)
            ' Same table-presence test as in ConsolidarEntrada.
            If dSet.Tables.Count Then
                Try
                    For Each DR As DataRow In dSet.Tables(0).Rows
                        ' Rows missing either id are skipped without warning.
                        If Not Cancelar AndAlso _
                            Not DR.IsNull("UltMovMto") AndAlso _
                            Not DR.IsNull("UltEntrda") Then

                            ' Matches the selected item by Tag against UltMovMto, not UltEntrda.
                            Dim Item As ListViewItem = (From IT As ListViewItem In LVMovimentos.SelectedItems
                                                        Where CInt(IT.Tag) = CInt(DR.Item("UltMovMto"))).FirstOrDefault

                            ' NULL FlgArtIna counts as active. The inactive-article warning is in
                            ' the Else branch below.
                            If DR.IsNull("FlgArtIna") OrElse Not DR.Item("FlgArtIna") Then
                                ' A NULL article code becomes "" before CStr, which would throw on
                                ' DBNull. NULL FlgArtLot means no lot tracking.
                                Dim Mov As New MovEntrada With {.CodIntMovimento = CInt(DR.Item("UltMovMto")),
                                                                .CodIntEntrada = CInt(DR.Item("UltEntrda")),
                                                                .CodArtigo = CStr(If(Not DR.IsNull("CodArtigo"), DR.Item("CodArtigo"), "")),
                                                                .Lotes = If(Not DR.IsNull("FlgArtLot"), DR.Item("FlgArtLot"), False)}

                                ' A line flagged consolidated cancels only when its list item is
                                ' found.
                                If Not DR.IsNull("FlgCnsLid") AndAlso DR.Item("FlgCnsLid") Then
                                    If Item IsNot Nothing Then
                                        'não é possivel consolidar uma entrada já consolidada
                                        '----------------------------------------------------------------
                                        MsgBox(Funções.LoadString("F3873") & Environment.NewLine & Environment.NewLine & _
                                               " - " & Item.SubItems.Item(4).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                                        LVMovimentos.SelectedItems.Clear()
                                        Item.Selected = True
                                        Item.Focused = True
                                        Item.EnsureVisible()

                                        Cancelar = True
                                    End If
                                End If

                                ' The lot check runs only if the consolidated check did not
                                ' cancel. A NULL or empty CodLotArt blocks lot-tracked lines.
                                If Not Cancelar Then
                                    If Mov.Lotes Then
                                        If DR.IsNull("CodLotArt") OrElse DR.Item("CodLotArt") = "" Then
                                            If Item IsNot Nothing Then
                                                'não é possivel consolidar uma entrada de um artigo sem numero de lote
                                                '----------------------------------------------------------------
                                                MsgBox(Funções.LoadString("F3876") & Environment.NewLine & Environment.NewLine & _
                                                       " - " & Item.SubItems.Item(4).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                                                LVMovimentos.SelectedItems.Clear()
                                                Item.Selected = True
                                                Item.Focused = True
                                                Item.EnsureVisible()

                                                Cancelar = True
                                            End If
                                        End If
                                    End If
                                End If

                                ' A line is kept only while nothing has cancelled.
                                If Not Cancelar Then
                                    ListaMovimentos.Add(Mov)
                                End If
                            Else
                                If Item IsNot Nothing Then
                                    'não é possivel consolidar uma entrada de um artigo inactivo
                                    '----------------------------------------------------------------
                                    MsgBox(Funções.LoadString("F3875") & Environment.NewLine & Environment.NewLine & _
                                           " - " & Item.SubItems.Item(4).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                                    LVMovimentos.SelectedItems.Clear()
                                    Item.Selected = True
                                    Item.Focused = True
                                    Item.EnsureVisible()

                                    Cancelar = True
                                End If
                            End If
                        End If
                    Next DR
                Catch ex As Exception
                End Try
            End If
            dSet.Clear()
        End Using

        ' Same confirmation and UI locking as ConsolidarEntrada, with its own prompt key.
        If Not Cancelar Then
            'consolidar o movimento
            '----------------------------------------------------------------
            If MsgBox(Funções.LoadString("F5315"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _
                Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                Me.Cursor = Cursors.WaitCursor
                Consolidar.Enabled = False
                ConsolidarMenuItem.Enabled = False
                Application.DoEvents()

                Dim Param(0) As ObsaRen.Functions.Param
                Param(0).Campo = "FlgCnsLid" : Param(0).Tipo = DbType.Boolean : Param(0).Valor = True

                ' Only the selected lines are flagged, by UltMovMto. Unlike ConsolidarEntrada, no
                ' Entradas update follows.
                If Funções.BDActualizar("Movimentos", Param, "UltMovMto IN (" & Movimentos & ")") Then

                    ' Same per-line balance and lot processing as the entry version.
                    For Each Mov As MovEntrada In ListaMovimentos
                        'obter o saldo actual
                        '----------------------------------------------------------------
                        Funções.ConsolidarArtigo(Armazem.Tag, Mov.CodArtigo)

                        Main.ActualizarSaldoArtigo(Armazem.Tag, Mov.CodArtigo)

                        'actualizar o controlo de lotes
                        '----------------------------------------------------------------
                        If Mov.Lotes Then
                            Funções.CriarMovimentoLote(Mov.CodIntMovimento)
                        End If
                    Next

                    ' Movimentos is reused from here on for the entry ids that the reception query
                    ' needs.
                    Movimentos = ""
                    For Each CodIntEntrada As Integer In ListaMovimentos.GroupBy(Function(X) New With {Key X.CodIntEntrada}).Select(Function(X) X.Key.CodIntEntrada).ToList

                        Movimentos &= If(Movimentos = "", "", ", ") & _
                            CodIntEntrada

                        'actualizar o controlo de preços e disponibilidade de artigos por fornecedor/armazem
                        '----------------------------------------------------------------
                        Funções.ActualizarArtigoFornecedorArmazem(CodIntEntrada, Armazem.Tag)
                    Next

                    'actualizar o estado das recepções e encomendas
                    '----------------------------------------------------------------
                    Using dSet As DataSet = Funções.BDSelect("SELECT UltRqcEnc FROM EntradasEnc " & _
                                                             "WHERE UltEntrda IN (" & Movimentos & ") " & _
                                                             "GROUP BY UltRqcEnc")
                        ' Reception and order states are refreshed once per distinct UltRqcEnc of
                        ' those entries, as in ConsolidarEntrada.
                        If dSet.Tables.Count Then
                            Try
                                For Each DR As DataRow In dSet.Tables(0).Rows
                                    If Not DR.IsNull("UltRqcEnc") Then
                                        'actualizar o estado da(s) recepcão(ões)
                                        '----------------------------------------------------------------
                                        Encomendas.ActualizarRecepcaoEncomenda(DR.Item("UltRqcEnc"), Principal.Utilizador.CodFuncionario)

                                        'actualizar o estado da(s) encomenda(s)
                                        '----------------------------------------------------------------
                                        Main.ActualizarEncomenda(DR.Item("UltRqcEnc"))
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                        dSet.Clear()
                    End Using

                    'marcar a entrada como consolidada
                    '----------------------------------------------------------------
                    For Each ITEM As ListViewItem In LVMovimentos.SelectedItems
                        ' Same RegConsolidado choice between greying the items and removing them.
                        If RegConsolidado Then
                            ITEM.ForeColor = Color.Gray
                            ITEM.ImageIndex = 1

                        Else
                            LVMovimentos.Items.Remove(ITEM)

                        End If
                    Next
                    ' Zero items converts to False, which leaves the label empty.
                    StatusMov.Text = If(LVMovimentos.Items.Count, _
                        LVMovimentos.Items.Count & " " & Funções.LoadString("F1971"), "")
                    StatusMovPorConsolidar.Text = If(ItensPorConsolidar(), _
                        ItensPorConsolidar() & " " & Funções.LoadString("F1990"), "")
                End If

                ' Restored whether or not the Movimentos update succeeded.
                Me.Cursor = Cursors.Default
                Consolidar.Enabled = True
                ConsolidarMenuItem.Enabled = True
            End If
        End If

        ' Focus returns to the list on every path.
        LVMovimentos.Select()
        LVMovimentos.Focus()

        ' Empties the per-call list of collected lines.
        ListaMovimentos.Clear()
    End Sub

#End Region

End Class
